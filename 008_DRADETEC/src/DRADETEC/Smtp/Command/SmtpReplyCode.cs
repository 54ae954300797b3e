/*
 * Names the SMTP reply codes from RFC 5321 and the AUTH extension, with each member's value equal
 * to the three-digit code itself.
 */
namespace DRADETEC.Smtp.Command
{
	/// <summary>
	/// SMTPの応答コード(RFC 5321、RFC 4954)です。
	/// </summary>
	internal enum SmtpReplyCode
	{
		/// <summary>
		/// The first digit sorts the codes: 2xx success, 3xx more input expected, 4xx temporary
		/// failure, 5xx permanent failure.
		/// </summary>
		SystemStatus = 211,
		Help = 214,
		ServiceReady = 220,
		ServiceClosing = 221,
		AuthenticationSucceeded = 235,
		Completed = 250,
		UserNotLocal = 251,
		CannotVerifyUser = 252,
		AuthenticationChallenge = 334,
		StartMailInput = 354,
		ServiceNotAvailable = 421,
		MailboxBusy = 450,
		LocalError = 451,
		InsufficientStorage = 452,
		SyntaxError = 500,
		ParameterSyntaxError = 501,
		CommandNotImplemented = 502,
		BadSequence = 503,
		ParameterNotImplemented = 504,
		AuthenticationRequired = 530,
		AuthenticationFailed = 535,
		MailboxUnavailable = 550,
		UserNotLocalTryForward = 551,
		StorageExceeded = 552,
		MailboxNameNotAllowed = 553,
		TransactionFailed = 554,
	}
}
