/*
 * Marks a failed SMTP reply as its own type, passing every argument unchanged to SmtpResponse.
 */
using DRADETEC.Smtp.Command;

namespace DRADETEC.Smtp
{
	/// <summary>
	/// コマンドが失敗したときの応答(4xx、5xx)を保持します。
	/// </summary>
	internal class SmtpErrorResponse : SmtpResponse
	{
		internal SmtpErrorResponse(SmtpReplyParser command, string msg, string auth)
			: base(command, msg, auth)
		{
		}
	}
}
