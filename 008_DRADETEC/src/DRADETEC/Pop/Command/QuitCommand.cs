/*
 * Ends the session through the IPopLogon. Exit receives the previous reply, null the first time,
 * and returns the command to send plus whether another round follows. Each round sends that
 * command and waits for a one-line reply; a null reply or a ConnectionException fails the command
 * and stops the loop.
 */
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// QUIT コマンドはクライアントからサーバへの接続を終了させる
    /// </summary>
    internal class QuitCommand : PopCommandBase
    {
        private readonly IPopLogon _popLogon;

        public QuitCommand(IPopLogon popLogon, bool isKeepAlive) : base(isKeepAlive , false)
        {
            this._popLogon = popLogon;
        }

        protected override void ExecuteCommand()
        {
            string responseMessage = null;
            bool response;
            do {
                response = this._popLogon.Exit(responseMessage, out string strCommand);
                try {
                    responseMessage = this.SendCommand(strCommand, "\r\n");
                } catch (ConnectionException) {
                    this.Failed = true;
                    break;
                }

                if (responseMessage == null) {
                    this.Failed = true;
                    break;
                }
            } while (response);
        }
    }
}
