/*
 * Sends IMAP CLOSE under a fresh tag and fails when no reply comes back or the tagged status is
 * not OK.
 */
namespace ImapCommands
{
    internal class CloseCommand : DataCommandBase
    {
        public CloseCommand() : base(false, false)
        {
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("CLOSE ");
            Failed = Failed || response == null;
        }
    }
}
