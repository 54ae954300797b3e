/*
 * Adds IMAP flags to one message by UID and reads back the flags the server reports.
 */
namespace ImapCommands
{
    internal class AddFlagsCommand : DataCommandBase
    {
        private string[] flags;
        private string uid;
        private DRADETEC.Net.MailData_Imap mail;
        private string[] resultFlags;
        public string[] ResultFlags {
            get {
                return resultFlags;
            }
            private set {
                resultFlags = value;
            }
        }
        public AddFlagsCommand(string[] flags, DRADETEC.Net.MailData_Imap mail) : base(false, true)
        {
            this.flags = flags;
            // The UID is taken here, so later changes to mail.UID do not affect this command.
            uid = mail.UID;
            this.mail = mail;
        }
        protected override void ExecuteCommand()
        {
            // Flags {"\\Seen", "\\Flagged"} and UID "12" send "UID STORE 12 +FLAGS (\Seen
            // \Flagged)".
            string response = Exchange(string.Format("UID STORE {0} +FLAGS ({1})", uid, string.Join(" ", flags)));
            Failed = Failed || response == null;
            if (Failed)
            {
                return;
            }
            FetchResponseParser.FetchRecord[] records = FetchResponseParser.Parse(response);
            if (records.Length != 0)
            {
                // Only the first parsed record is kept; when there is none, ResultFlags stays
                // null.
                ResultFlags = records[0].Flags;
            }
            FetchResponseParser.Parse(response, mail.Mailbox);
        }
    }
}
