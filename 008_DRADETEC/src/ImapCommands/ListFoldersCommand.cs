/*
 * Lists subscribed IMAP mailboxes with LSUB and returns the raw response lines, one per array
 * element.
 */
namespace ImapCommands
{
    internal class ListFoldersCommand : DataCommandBase
    {
        private string[] folders;
        public string[] Folders {
            get {
                return folders;
            }
            private set {
                folders = value;
            }
        }
        public ListFoldersCommand() : base(false, true)
        {
            Folders = null;
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("LSUB \"\" *");
            Failed = Failed || response == null;
            if (response != null)
            {
                Folders = response.Split(new string[] { "\r\n" }, System.StringSplitOptions.RemoveEmptyEntries);
                return;
            }
            // A null response fails the command and leaves an empty array rather than null;
            // Folders is null only before execution.
            Folders = new string[0];
        }
    }
}
