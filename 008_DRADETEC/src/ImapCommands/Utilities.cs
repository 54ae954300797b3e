/*
 * Three IMAP commands that each run one exchange over DataCommandBase. One appends a message from
 * a stream as a literal; the other two send SUBSCRIBE or UNSUBSCRIBE for a mailbox's quoted
 * encoded name and mark failure on a null reply.
 */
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

		public AppendCommand(Mailbox mailbox, String[] flags, Stream stream)
			: base(false, true)
		{
			item_mailbox = mailbox;
			item_flags = flags;
			item_stream = stream;
		}

		protected override void ExecuteCommand()
		{
			// The message goes as a literal after the server's "+" continuation request.
			ResponseFilter = response => response.StartsWith("+");
			// The literal size is the bytes left from the stream's current position. Example:
			// Length 1000 at Position 200 gives {800}. Flags are joined with spaces inside the
			// parentheses.
			string response = Exchange(string.Format("APPEND {0} ({1}) {{{2}}}", Quote(item_mailbox.EncodeName), String.Join(" ", item_flags), item_stream.Length - item_stream.Position));
			if (Failed || !response.StartsWith("+"))
			{
				Failed = true;
				return;
			}
			// The filter is cleared before the literal is written; the final empty Exchange then
			// reads the server's reply to the completed APPEND.
			ResponseFilter = null;
			WriteData(item_stream);
			Done = true;
			Exchange(String.Empty);
		}
	}

	//SELECT
	internal class SelectCommand : DataCommandBase
	{
		private Mailbox item_mailbox;

		public SelectCommand(Mailbox mailbox)
			: base(false, true)
		{
			item_mailbox = mailbox;
		}

		protected override void ExecuteCommand()
		{
			string response = Exchange("SUBSCRIBE " + Quote(item_mailbox.EncodeName));
			// A null reply counts as failure, and an earlier failure is kept.
			Failed = Failed || response == null;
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

		protected override void ExecuteCommand()
		{
			string response = Exchange("UNSUBSCRIBE " + Quote(item_mailbox.EncodeName));
			Failed = Failed || response == null;
		}
	}
}
