namespace App.State
{
	class ConnectionContext
	{
		private ConnectionState FlagEnum;
		public ConnectionContext()
		{
			this.FlagEnum = new ConnectionState();
		}

		/// <summary>
		/// メールボックスを選択するコマンドを返します(選択済みなら何も送りません)。
		/// </summary>
		public ImapCommands.DataCommandBase SelectMailbox(DRADETEC.Net.Mailbox mailbox)
		{
			return new ImapCommands.SelectMailboxCommand2(FlagEnum, mailbox);
		}

		/// <summary>
		/// メールボックスを選択し直して EXISTS、RECENT、UIDVALIDITY を最新にするコマンドを返します。
		/// </summary>
		public ImapCommands.DataCommandBase Mailbox_GetInformation(DRADETEC.Net.Mailbox mailbox)
		{
			FlagEnum.CurrentId = -1;
			return new ImapCommands.SelectMailboxCommand2(FlagEnum, mailbox);
		}
	}
}
