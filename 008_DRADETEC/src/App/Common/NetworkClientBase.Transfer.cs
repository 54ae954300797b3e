using System;
using System.IO;
using System.Text;
using DRADETEC.Net;

namespace App.Common
{
	/// <summary>
	/// NetworkClientBase の送受信の部分です。コマンドは MailConnection のコマンドスレッドで Run されます。
	/// </summary>
	internal abstract partial class NetworkClientBase
	{
		/// <summary>
		/// 送受信する文字列のエンコードです(プロトコルの行は ASCII の範囲です)。
		/// </summary>
		private static readonly System.Text.Encoding TextEncoding = System.Text.Encoding.GetEncoding(50220);

		/// <summary>
		/// このコマンドを実行した側かどうかを返します。
		/// </summary>
		public bool IsHost { get; private set; }

		/// <summary>
		/// コマンドを送信したときに発生します。
		/// </summary>
		public event MessageSendHandler MessageSent
		{
			add { MessageSendHandler += value; }
			remove { MessageSendHandler -= value; }
		}

		/// <summary>
		/// 応答を受信したときに発生します。
		/// </summary>
		public event MessageReceiveHandler MessageReceived
		{
			add { MessageReceiveHandler += value; }
			remove { MessageReceiveHandler -= value; }
		}

		/// <summary>
		/// コマンドの処理が終わったときに(失敗しても)発生します。
		/// </summary>
		public event EventHandler End
		{
			add { endHandler += value; }
			remove { endHandler -= value; }
		}

		/// <summary>
		/// コマンドが使う通信路です。
		/// </summary>
		protected Stream commandTransmitter
		{
			get { return Stream; }
		}

		/// <summary>
		/// Run に渡された受信タイムアウト(秒)です。
		/// </summary>
		protected int TimeoutSeconds { get; private set; }

		/// <summary>
		/// 通信路の上でコマンドを実行します。終わると IsConnected が true になります。
		/// </summary>
		public void Run(Stream stream, int timeoutSeconds)
		{
			Stream = stream;
			TimeoutSeconds = timeoutSeconds;
			if (stream.CanTimeout && timeoutSeconds > 0)
			{
				stream.ReadTimeout = timeoutSeconds * 1000;
			}
			try
			{
				ExecuteCommand();
			}
			catch (Exception ex)
			{
				// Recorded before the command is marked finished, so a waiting caller never misses it.
				LastException = ex;
				throw;
			}
			finally
			{
				try
				{
					if (endHandler != null) endHandler(this, EventArgs.Empty);
				}
				finally
				{
					Connected = true;
				}
			}
		}

		/// <summary>
		/// このクラスが受信したことを通知します。
		/// </summary>
		protected void NotifyMessage(MessageArgs e)
		{
			this.Events.Enqueue(new EventQueue.QueuedEvent(EventQueue.QueuedEvent.EventKind.Received, e));
			if (MessageReceiveHandler != null) MessageReceiveHandler(this, e);
		}

		/// <summary>
		/// コマンドを送り、応答を terminator で終わるまで受信して、状態行を含めたそのままの文字列を返します。
		/// 複数行の応答でも、最初の行が -ERR ならそこで終わります。
		/// </summary>
		protected string SendCommand(string command, string terminator)
		{
			WriteLine(command, command);
			StringBuilder response = new StringBuilder();
			do
			{
				response.Append(TextEncoding.GetString(ReadLineBytes()));
				if (response.ToString().StartsWith("-ERR"))
				{
					break;
				}
			} while (!response.ToString().EndsWith(terminator));
			string text = response.ToString();
			NotifyMessage(new MessageArgs(text, MessageTypes.Receive));
			return text;
		}

		/// <summary>
		/// SendCommand と同じです。
		/// </summary>
		protected string SendReceive(string command, string terminator)
		{
			return SendCommand(command, terminator);
		}

		/// <summary>
		/// 一行のコマンドを送ります。command が null なら送らずに受信だけ、terminator が null なら送るだけです(TOP/RETR の応答は MultiLineCommand が読みます)。
		/// </summary>
		protected string SendCommand_Line(string command, string terminator)
		{
			if (terminator == null)
			{
				WriteLine(command, command);
				return null;
			}
			return SendCommand(command, terminator);
		}

		/// <summary>
		/// text に CRLF を付けて送ります。null なら何もしません。logText が送信の通知に使われます。
		/// </summary>
		protected void WriteLine(string text, string logText)
		{
			if (text == null)
			{
				return;
			}
			byte[] data = TextEncoding.GetBytes(text + "\r\n");
			try
			{
				Stream.Write(data, 0, data.Length);
				Stream.Flush();
			}
			catch (Exception ex)
			{
				if (!(ex is IOException || ex is ObjectDisposedException || ex is NotSupportedException)) throw;
				Failed = true;
				throw new ConnectionException();
			}
			RaiseMessage(new MessageArgs(logText + "\r\n", MessageTypes.Send));
		}

		/// <summary>
		/// LF までの一行を、それより先を読まずに受信します。切断やタイムアウトでは ConnectionException です。
		/// </summary>
		protected byte[] ReadLineBytes()
		{
			MemoryStream line = new MemoryStream();
			int b;
			do
			{
				try
				{
					b = Stream.ReadByte();
				}
				catch (Exception ex)
				{
					if (!(ex is IOException || ex is ObjectDisposedException || ex is NotSupportedException)) throw;
					b = -1;
				}
				if (b < 0)
				{
					Failed = true;
					throw new ConnectionException();
				}
				line.WriteByte((byte)b);
			} while (b != '\n');
			return line.ToArray();
		}
	}
}
