namespace App.Common
{
	/// <summary>
	/// MailConnection の接続の部分です。
	/// </summary>
	internal partial class MailConnection<TCommand>
	{
		/// <summary>
		/// ソケットが開いているかどうかを返します(Disconnect の後は false です)。
		/// </summary>
		internal bool IsOpen
		{
			get { return client != null; }
		}

		/// <summary>
		/// ソケットに接続し、コマンドとイベントのスレッドを始め、最初のコマンド(owner)でサーバーの挨拶を受信して返します。
		/// </summary>
		private string Open(bool secure, System.Net.Security.RemoteCertificateValidationCallback validationCallback)
		{
			System.Net.Sockets.TcpClient tcp = new System.Net.Sockets.TcpClient();
			tcp.ReceiveTimeout = timeoutSeconds * 1000;
			tcp.SendTimeout = timeoutSeconds * 1000;
			tcp.ReceiveBufferSize = BufferSize;
			tcp.Connect(host, port);
			client = tcp;
			stream = client.GetStream();
			// Background threads, so an abandoned connection never keeps the program from exiting.
			commandThread = new System.Threading.Thread(CommandLoop);
			commandThread.IsBackground = true;
			commandThread.Name = tag;
			eventThread = new System.Threading.Thread(EventLoop);
			eventThread.IsBackground = true;
			eventThread.Name = tag;
			commandThread.Start();
			eventThread.Start();
			if (secure)
			{
				AuthenticateSsl(validationCallback);
			}
			Send(owner);
			return ((ILabeled)owner).Line;
		}
	}
}
