/*
 * Deletes a mailbox by sending DELETE with its server-form name quoted, and fails when no reply
 * arrives or the tagged status is not OK.
 */
namespace ImapCommands
{
    internal class DeleteMailboxCommand : DataCommandBase
    {
        private DRADETEC.Net.Mailbox mailbox;
        public DeleteMailboxCommand(DRADETEC.Net.Mailbox mailbox) : base(false, true)
        {
            this.mailbox = mailbox;
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("DELETE " + Quote(mailbox.EncodeName));
            Failed = Failed || response == null;
        }
    }
}
