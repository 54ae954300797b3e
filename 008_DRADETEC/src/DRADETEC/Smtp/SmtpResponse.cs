using DRADETEC.Smtp.Command;

namespace DRADETEC.Smtp
{
	/// <summary>
	/// 受信したメッセージの内容を保持します。
	/// </summary>
	internal class SmtpResponse
	{
		/// <summary>
		/// 求められた回答がわかります。
		/// </summary>
		internal readonly SmtpReplyCode Code;

		/// <summary>
		/// レスポンスで返却された番号がわかります。
		/// </summary>
		public readonly int CodeNumber;

		/// <summary>
		/// レスポンスで返却されたメッセージがわかります。
		/// </summary>
		public readonly string Command;

		/// <summary>
		/// レスポンスで返却された内容がわかります。
		/// </summary>
		public readonly string ReplyText;

		/// <summary>
		/// 返却されたメッセージを保持します。
		/// </summary>
		internal SmtpResponse(SmtpReplyParser command, string msg, string auth)
		{
			this.Code = command.LastCode;
			this.Command = msg;
			this.CodeNumber = (int)this.Code;
			this.ReplyText = command.GetText(this.CodeNumber);
			this.Parameter = auth;
		}

		public readonly string Parameter;
	}
}
