/*
 * Runs a logon exchange driven by an IImapLogon. Each server response goes to logon.Connection,
 * which supplies the next line to send. This repeats until Connection declines, and then
 * logon.Logon gives the result.
 */
namespace ImapCommands
{
    internal class LoginCommand : DataCommandBase
    {
        private readonly string initialResponse;
        private readonly DRADETEC.Net.IImapLogon logon;
        public LoginCommand(DRADETEC.Net.IImapLogon logon, string initialResponse) : base(false, true)
        {
            this.logon = logon;
            this.initialResponse = initialResponse;
            // The filter tests for the "+ " prefix that IMAP uses for continuation requests.
            ResponseFilter = response => response.StartsWith("+ ");
        }
        protected override void ExecuteCommand()
        {
            string response = initialResponse;
            while (true)
            {
                // The first pass uses the response given at construction; a null response ends the
                // command as failed.
                if (response == null)
                {
                    Failed = true;
                    return;
                }
                string send, logMessage;
                if (logon.Connection(response, out send, out logMessage))
                {
                    try
                    {
                        response = Exchange(send, logMessage);
                    }
                    catch (DRADETEC.Net.ConnectionException)
                    {
                        Failed = true;
                        return;
                    }
                    if (Failed)
                    {
                        return;
                    }
                    Done = true;
                }
                else
                {
                    // When Connection has nothing more to send, logon.Logon alone decides success
                    // or failure.
                    if (logon.Logon)
                    {
                        break;
                    }
                    Failed = true;
                    return;
                }
            }
        }
    }
}
