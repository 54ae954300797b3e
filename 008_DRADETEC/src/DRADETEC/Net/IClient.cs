namespace DRADETEC.Net
{
	/// <summary>
	/// メールサーバーに接続するクライアント(PopClient、ImapClient)を表します。
	/// </summary>
	public interface IClient
	{
	}

	/// <summary>
	/// メールを受信するクライアントを表します。
	/// </summary>
	public interface IReceiveClient
	{
	}

	/// <summary>
	/// 受信したメール(MailData、MailData_Imap)を表します。
	/// </summary>
	public interface IMailData
	{
	}
}
