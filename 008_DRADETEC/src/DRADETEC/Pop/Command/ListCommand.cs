/*
 * Sends LIST and keeps the raw multi-line reply, read up to the CRLF-dot-CRLF terminator, for
 * PopClient to parse; a null reply marks the command as failed.
 */
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// メールの番号とサイズの一覧を返すコマンド
    /// </summary>
    internal class ListCommand : PopCommandBase
    {
        private string _responBody;
        public string ListData
        {
            get
            {
                return this._responBody;
            }
        }

        public ListCommand() : base(false, true)
        {
            this._responBody = null;
        }

        protected override void ExecuteCommand()
        {
            //LISTコマンドと利用可能の応答を送信
            this._responBody = this.SendCommand("LIST", "\r\n.\r\n");

            // ListData stays null in that case, so callers check IsFailed before splitting it.
            if (this._responBody == null) {
                this.Failed = true;
            }
        }
    }
}
