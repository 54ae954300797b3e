/*
 * Steps through POP3 USER and PASS logon, sending one command per +OK reply, and marks the session
 * logged on at the third +OK. A reply that does not start with +OK, compared case-insensitively,
 * returns false with no command and keeps the state, so a rejected step is not advanced.
 */
namespace DRADETEC.Net
{
    public class BasicPopLogon : IPopLogon
    {
        private string userId;
        private string password;
        private int state;
        private bool loggedOn;
        public BasicPopLogon(string UserID, string Password)
        {
            userId = UserID;
            password = Password;
            state = 0;
            loggedOn = false;
        }
        bool DRADETEC.Net.IPopLogon.Connection(string ReceiveMessage, out string SendMessage)
        {
            if (!ReceiveMessage.ToUpper().StartsWith("+OK"))
            {
                SendMessage = null;
                return false;
            }
            switch (state)
            {
                case 0:
                    SendMessage = "USER " + StripLineBreaks(userId);
                    state = 1;
                    return true;
                case 1:
                    SendMessage = "PASS " + StripLineBreaks(password);
                    state = 2;
                    return true;
                case 2:
                    SendMessage = null;
                    state = 3;
                    loggedOn = true;
                    return false;
            }
            SendMessage = null;
            return false;
        }

        private static string StripLineBreaks(string value)
        {
            if (value == null)
            {
                return null;
            }
            // Removing CR and LF keeps a value from ending the command line early; null stays
            // null, which gives "USER " with nothing after it.
            return value.Replace("\r", string.Empty).Replace("\n", string.Empty);
        }

        bool DRADETEC.Net.IPopLogon.Exit(string ReceiveMessage, out string SendMessage)
        {
            // Always offers QUIT and returns false, whatever the reply.
            SendMessage = "QUIT";
            return false;
        }

        void DRADETEC.Net.IPopLogon.Initialize()
        {
            loggedOn = false;
            state = 0;
        }
        bool DRADETEC.Net.IPopLogon.Logon
        {
            get
            {
                return loggedOn;
            }
        }
    }
}
