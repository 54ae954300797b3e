/*
 * Sends RSET so the server drops this session's deletion marks, failing when the send failed or
 * the reply does not begin with +OK.
 */
using System;
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// 削除マークを解除するＲＳＥＴコマンド
    /// </summary>
    internal class ResetCommand : PopCommandBase
    {
        public ResetCommand() : base(false, false)
        {
        }

        protected override void ExecuteCommand()
        {
            string responseMessage = this.SendCommand("RSET ", "\r\n");
            if (this.Failed || !responseMessage.StartsWith("+OK")) {
                this.Failed = true;
            }
        }
    }
}
