using System;

namespace DRADETEC.Net
{
	/// <summary>
	/// 接続の暗号化の方法です。
	/// </summary>
	public enum AuthenticationProtocols
	{
		/// <summary>暗号化しません。</summary>
		None,
		/// <summary>接続してすぐにSSLで暗号化します。</summary>
		SSL,
		/// <summary>STLS/STARTTLSで必ず暗号化します。</summary>
		TLS,
		/// <summary>サーバーが対応していればSTLS/STARTTLSで暗号化します。</summary>
		TryTLS,
	}

	/// <summary>
	/// メッセージが送信か受信かを表します。
	/// </summary>
	public enum MessageTypes
	{
		Send,
		Receive,
	}

	/// <summary>
	/// IMAPのシステムフラグです。
	/// </summary>
	[Flags]
	public enum MailFlags
	{
		none = 0,
		Seen = 1,
		Answered = 2,
		Flagged = 4,
		Deleted = 8,
		Draft = 16,
		Recent = 32,
	}

	/// <summary>
	/// IMAPのLIST応答にあるメールボックスの属性です。
	/// </summary>
	[Flags]
	public enum MailBoxFlags
	{
		None = 0,
		NoInferiors = 1,
		NoSelect = 2,
		Marked = 4,
		Unmarked = 8,
		HasChildren = 16,
		HasNoChildren = 32,
	}
}
