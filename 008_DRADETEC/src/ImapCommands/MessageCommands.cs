/*
 * Copies a message to another mailbox by UID, or fetches the whole message or only its header. The
 * fetches use BODY.PEEK so the \Seen flag is not set. They take the bytes from the first literal
 * Exchange collected in Chunks rather than parsing the reply text.
 */
using System;
using DRADETEC.Net;

namespace ImapCommands
{
	/// <summary>
	/// UID COPY でメールを別のメールボックスにコピーします。
	/// </summary>
	internal class ImapMailboxCommand : DataCommandBase
	{
		private MailData_Imap mail;
		private Mailbox target;

		public ImapMailboxCommand(MailData_Imap mail, Mailbox target)
			: base(false, true)
		{
			this.mail = mail;
			this.target = target;
		}

		protected override void ExecuteCommand()
		{
			// The UID goes in unquoted and only the target is quoted, e.g. UID COPY 12 "Archive".
			string response = Exchange("UID COPY " + mail.UID + " " + Quote(target.EncodeName));
			Failed = Failed || response == null;
		}
	}

	/// <summary>
	/// UID FETCH BODY.PEEK[] でメール全体を受信します。
	/// </summary>
	internal class ImapBodyCommand : DataCommandBase
	{
		private MailData_Imap mail;

		public event EventHandler Loaded;

		public byte[] BodyData { get; private set; }

		public ImapBodyCommand(MailData_Imap mail)
			: base(false, true)
		{
			this.mail = mail;
		}

		protected override void ExecuteCommand()
		{
			Exchange("UID FETCH " + mail.UID + " BODY.PEEK[]");
			// A reply without any literal counts as a failure even if the tagged status was OK.
			Failed = Failed || Chunks.Count == 0;
			if (!Failed) BodyData = Chunks[0].ToArray();
			// Loaded fires on failure too, with BodyData left null, so listeners need to check
			// IsFailed.
			if (Loaded != null) Loaded(this, EventArgs.Empty);
		}
	}

	/// <summary>
	/// UID FETCH BODY.PEEK[HEADER] でメールのヘッダを受信します。
	/// </summary>
	internal class ImapHeaderCommand : DataCommandBase
	{
		private MailData_Imap mail;

		public event EventHandler Loaded;

		public byte[] HeaderData { get; private set; }

		public ImapHeaderCommand(MailData_Imap mail)
			: base(false, true)
		{
			this.mail = mail;
		}

		protected override void ExecuteCommand()
		{
			Exchange("UID FETCH " + mail.UID + " BODY.PEEK[HEADER]");
			Failed = Failed || Chunks.Count == 0;
			if (!Failed) HeaderData = Chunks[0].ToArray();
			if (Loaded != null) Loaded(this, EventArgs.Empty);
		}
	}
}
