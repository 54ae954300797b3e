/*
 * Sends UIDL and keeps the raw multi-line reply, read up to CRLF-dot-CRLF, for
 * PopClient.CreatePopData to pair with LIST lines; a null reply marks it failed and leaves
 * UidlData null.
 */
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// メールの一意IDの一覧を返すコマンド
    /// </summary>
    internal class UidlCommand : PopCommandBase
    {
        private string _responBody;
        public string UidlData
        {
            get
            {
                return this._responBody;
            }
        }

        public UidlCommand() : base(false, true)
        {
            this._responBody = null;
        }

        protected override void ExecuteCommand()
        {
            //UIDLコマンドと利用可能の応答を送信
            this._responBody = this.SendCommand("UIDL", "\r\n.\r\n");

            if (this._responBody == null) {
                this.Failed = true;
            }
        }
    }
}
