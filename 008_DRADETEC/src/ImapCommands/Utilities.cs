using System;
using System.IO;

using DRADETEC.Net;

namespace ImapCommands
{
	//APPEND
	internal class AppendCommand : DataCommandBase
	{
		private Mailbox item_mailbox;
		private String[] item_flags;
		private Stream item_stream;

		/// <summary>
		/// The stream is held but not read here, so it has to stay open until the command is sent.
		/// </summary>
		public AppendCommand(Mailbox mailbox, String[] flags, Stream stream)
			: base(false, true)
		{
			item_mailbox = mailbox;
			item_flags = flags;
			item_stream = stream;
		}
	}

	//SELECT
	internal class SelectCommand : DataCommandBase
	{
		private Mailbox item_mailbox;

		/// <summary>
		/// Keeps the mailbox to select; both base flags are fixed for this command.
		/// </summary>
		public SelectCommand(Mailbox mailbox)
			: base(false, true)
		{
			item_mailbox = mailbox;
		}
	}

	//UNSELECT
	internal class UnselectCommand : DataCommandBase
	{
		private Mailbox item_mailbox;

		public UnselectCommand(Mailbox mailbox)
			: base(false, true)
		{
			item_mailbox = mailbox;
		}
	}
}
