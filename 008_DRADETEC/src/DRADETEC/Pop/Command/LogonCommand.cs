/*
 * Runs the logon exchange by letting the IPopLogon choose each line to send. Starting from the
 * reply passed in, Connection returns the next command for that reply, and the loop sends it and
 * feeds the new one-line reply back in. The loop ends when a reply is null, when the send throws
 * ConnectionException, or when Connection returns false. In the last case the logon's Logon flag
 * decides success.
 */
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// ＰＯＰサーバにログオンする
    /// </summary>
    internal class LogonCommand : PopCommandBase
    {
        private readonly string _responseMessage;
        private readonly IPopLogon _popLogon;

        public LogonCommand(IPopLogon popLogon, string responseMessage) : base(false, true)
        {
            this._popLogon = popLogon;
            this._responseMessage = responseMessage;
        }

        protected override void ExecuteCommand()
        {
            string responseMessage = this._responseMessage;
            do {
                if (responseMessage == null) {
                    this.Failed = true;
                    break;
                }

                //認証
                if (this._popLogon.Connection(responseMessage, out string userCommand)) {
                    try {
                        responseMessage = this.SendCommand(userCommand, "\r\n");
                    } catch (ConnectionException) {
                        this.Failed = true;
                        break;
                    }
                } else {
                    if (!this._popLogon.Logon) {
                        this.Failed = true;
                    }
                    break;
                }
            } while(!this.Failed);
        }
    }
}
