/*
 * Removes flags from one message with UID STORE -FLAGS. The server's FETCH reply is then read
 * twice: once to expose the first record's remaining flags as ResultFlags, and once to update the
 * message's mailbox.
 */
namespace ImapCommands
{
    internal class RemoveFlagsCommand : DataCommandBase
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
        public RemoveFlagsCommand(string[] flags, DRADETEC.Net.MailData_Imap mail) : base(false, true)
        {
            this.flags = flags;
            uid = mail.UID;
            this.mail = mail;
        }
        protected override void ExecuteCommand()
        {
            // Same format as adding flags, but with -FLAGS, so the listed flags are removed.
            string response = Exchange(string.Format("UID STORE {0} -FLAGS ({1})", uid, string.Join(" ", flags)));
            // Failed may already be set by a NO or BAD status, and a null reply also counts as
            // failure; in either case nothing is parsed.
            Failed = Failed || response == null;
            if (Failed)
            {
                return;
            }
            FetchResponseParser.FetchRecord[] records = FetchResponseParser.Parse(response);
            if (records.Length != 0)
            {
                // Only the first record is used, and ResultFlags stays null when the reply holds
                // no FETCH record.
                ResultFlags = records[0].Flags;
            }
            FetchResponseParser.Parse(response, mail.Mailbox);
        }
    }
}
