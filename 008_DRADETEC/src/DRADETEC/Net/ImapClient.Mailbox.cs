namespace DRADETEC.Net
{
	public partial class ImapClient
	{
		/// <summary>
		/// LIST から作ったメールボックスをこのクライアントに結びつけます。
		/// </summary>
		internal void SetupMailbox(Mailbox mailbox)
		{
			mailbox.Client = this;
		}
	}
}
