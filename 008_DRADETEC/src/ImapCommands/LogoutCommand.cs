/*
 * Sends the logout lines produced by an IImapLogon and feeds each response back to logon.Exit
 * until it reports that no steps remain.
 */
namespace ImapCommands
{
    internal class LogoutCommand : DataCommandBase
    {
        private DRADETEC.Net.IImapLogon logon;
        public LogoutCommand(DRADETEC.Net.IImapLogon logon, bool background) : base(background, false)
        {
            this.logon = logon;
        }
        protected override void ExecuteCommand()
        {
            string response = null;
            string send;
            bool more;
            do
            {
                // Exit first receives null; the line it returns is still sent even when it returns
                // false, so the last step is exchanged before the loop stops.
                more = logon.Exit(response, out send);
                try
                {
                    response = Exchange(send);
                }
                catch (DRADETEC.Net.ConnectionException)
                {
                    Failed = true;
                    return;
                }
                if (response == null)
                {
                    Failed = true;
                    return;
                }
            } while (more);
        }
    }
}
