/*
 * Creates mailbox selection commands that all share one ConnectionState, so a command can tell
 * whether its mailbox is already selected.
 */
namespace App.State
{
	class ConnectionContext
	{
		private ConnectionState state;
		public ConnectionContext()
		{
			this.state = new ConnectionState();
		}

		/// <summary>
		/// メールボックスを選択するコマンドを返します(選択済みなら何も送りません)。
		/// </summary>
		public ImapCommands.DataCommandBase SelectMailbox(DRADETEC.Net.Mailbox mailbox)
		{
			return new ImapCommands.SelectMailboxCommand(state, mailbox);
		}

		/// <summary>
		/// メールボックスを選択し直して EXISTS、RECENT、UIDVALIDITY を最新にするコマンドを返します。
		/// </summary>
		public ImapCommands.DataCommandBase Mailbox_GetInformation(DRADETEC.Net.Mailbox mailbox)
		{
			// Resetting to -1, which no UIDVALIDITY parsed from digits can equal, makes the
			// created command send SELECT again.
			state.CurrentId = -1;
			return new ImapCommands.SelectMailboxCommand(state, mailbox);
		}
	}
}
