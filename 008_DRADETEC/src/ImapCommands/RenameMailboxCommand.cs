/*
 * Renames a mailbox with RENAME, quoting both names. The old name is the mailbox's server form,
 * while newName is quoted but otherwise sent exactly as given.
 */
namespace ImapCommands
{
    internal class RenameMailboxCommand : DataCommandBase
    {
        private DRADETEC.Net.Mailbox mailbox;
        private string newName;
        public RenameMailboxCommand(DRADETEC.Net.Mailbox mailbox, string newName) : base(false, true)
        {
            this.mailbox = mailbox;
            this.newName = newName;
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("RENAME " + Quote(mailbox.EncodeName) + " " + Quote(newName));
            Failed = Failed || response == null;
        }
    }
}
