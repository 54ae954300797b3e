/*
 * Drives a two-step IMAP LOGIN. The first OK reply, the greeting, yields a LOGIN command, and the
 * OK reply to that marks the session logged on. A reply whose last line is not an OK status
 * returns false with no command and leaves the state unchanged.
 */
namespace DRADETEC.Net
{
    public class BasicImapLogon : IImapLogon
    {
        private string userId;
        private string password;
        private int state;
        private bool loggedOn;
        public BasicImapLogon(string UserID, string Password)
        {
            userId = UserID;
            password = Password;
            state = 0;
            loggedOn = false;
        }

        public bool Connection(string Receive, out string Send, out string LogMessage)
        {
            LogMessage = null;
            // This matches "OK" only as the status word after the tag on the last line of the upper-cased reply.
            System.Text.RegularExpressions.Regex okPattern = new System.Text.RegularExpressions.Regex("^\\S+ OK\\b[^\\r\\n]*[\\r\\n]*\\z", System.Text.RegularExpressions.RegexOptions.Multiline);
            // "* OK ready\r\n" and "A1 OK done\r\n" match, while "A1 NO denied\r\n" does not;
            // because the reply is upper-cased first, "ok" also counts.
            if (!okPattern.IsMatch(Receive.ToUpper()))
            {
                Send = null;
                return false;
            }
            switch (state)
            {
                case 0:
                    Send = "LOGIN " + Quote(userId) + " " + Quote(password);
                    // The password is masked in the text returned for logging.
                    LogMessage = "LOGIN " + userId + " ********";
                    state = 1;
                    return true;
                case 1:
                    Send = null;
                    state = 2;
                    loggedOn = true;
                    return false;
            }
            Send = null;
            return false;
        }

        private static string Quote(string value)
        {
            if (value == null)
            {
                return "\"\"";
            }
            // Line breaks are dropped, and backslashes are escaped before quotes so the added
            // escapes are not doubled: a"b becomes "a\"b", and null becomes "".
            return "\"" + value.Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        }

        bool DRADETEC.Net.IImapLogon.Exit(string ReceiveMessage, out string SendMessage)
        {
            // Always offers LOGOUT and returns false, whatever the reply.
            SendMessage = "LOGOUT";
            return false;
        }

        void DRADETEC.Net.IImapLogon.Initialize()
        {
            loggedOn = false;
            state = 0;
        }
        bool DRADETEC.Net.IImapLogon.Logon
        {
            get
            {
                return loggedOn;
            }
        }
    }
}
