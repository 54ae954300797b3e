namespace DRADETEC.Net
{
	/// <summary>
	/// POP3のログオン手順です。サーバーの応答を受け取り、次に送るコマンドを返します。
	/// </summary>
	public interface IPopLogon
	{
		/// <summary>
		/// ログオン中の応答を処理します。送るコマンドがあるときは true を返します。
		/// </summary>
		bool Connection(string ReceiveMessage, out string SendMessage);

		/// <summary>
		/// 切断の応答を処理します。さらに送るコマンドがあるときは true を返します。
		/// </summary>
		bool Exit(string ReceiveMessage, out string SendMessage);

		/// <summary>
		/// ログオン手順を最初の状態に戻します。
		/// </summary>
		void Initialize();

		/// <summary>
		/// ログオンに成功したかどうかを返します。
		/// </summary>
		bool Logon { get; }
	}

	/// <summary>
	/// IMAPのログオン手順です。
	/// </summary>
	public interface IImapLogon
	{
		/// <summary>
		/// ログオン中の応答を処理します。LogMessage はログに残す送信文字列です(null なら送信文字列そのもの)。
		/// </summary>
		bool Connection(string Receive, out string Send, out string LogMessage);

		bool Exit(string ReceiveMessage, out string SendMessage);

		void Initialize();

		bool Logon { get; }
	}

	/// <summary>
	/// SMTPの認証手順です。
	/// </summary>
	public interface ISmtpLogon
	{
		/// <summary>
		/// 接続時の応答から、最初に送る挨拶コマンドを返します。
		/// </summary>
		string Greeting(string responce);

		bool Connection(string responce, out string request, out string mime);

		bool Logon { get; }

		void Initialize();
	}
}
