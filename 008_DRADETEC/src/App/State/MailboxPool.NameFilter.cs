/*
 * Serves List.Find by comparing a mailbox's server-form name with the stored name,
 * case-sensitively.
 */
namespace App.State
{
	internal partial class MailboxPool
	{
		private sealed partial class MailboxNameFilter
		{
			/// <summary>
			/// サーバー形式の名前が同じメールボックスなら true です。
			/// </summary>
			public bool Matches(DRADETEC.Net.Mailbox mailbox)
			{
				return mailbox.EncodeName == name;
			}
		}
	}
}
