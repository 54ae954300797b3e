/*
 * Sends CAPA and keeps the server's capability lines so that CheckCapability can say whether a
 * command class is usable. ListCommand, DeleteCommand, NoopCommand, QuitCommand, PopRetrCommand
 * and ResetCommand are reported as supported without looking at the reply. CAPA, TOP, UIDL and
 * STLS are looked up by prefix in the stored lines. Before a successful CAPA, or after a failed
 * one, the list is null and lookups for those four return NotCheck.
 */
using Processing;
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// POP3サーバがサポートしているコマンドをCAPAで照会し、得られた応答をサポートコマンドのリストにする
    /// </summary>
    internal class CapabilityCommand : PopCommandBase
    {
        //サポートしているコマンドのリスト
        private System.Collections.Generic.List<string> _ResponseBodyLineList;

        /// <summary>
        /// サポートしているものであるかどうかを返す
        /// </summary>
        /// <param name="Command"></param>
        /// <returns></returns>
        public ProcessingStage CheckCapability(PopCommandBase Command)
        {
            if (
                    Command is ListCommand
                ||  Command is DeleteCommand
                ||  Command is NoopCommand
                ||  Command is QuitCommand
                ||  Command is PopRetrCommand
                ||  Command is ResetCommand
                )
            {
                return ProcessingStage.Support;
            }

            if (this._ResponseBodyLineList == null) {
                return ProcessingStage.NotCheck;
            }

            //文字列の作成
            string line = null;
            if (Command is CapabilityCommand) {
                line = "CAPA";
            }
            if (Command is PopQueryCommand) {
                line = "TOP";
            }
            if (Command is UidlCommand) {
                line = "UIDL";
            }
            if (Command is StartTlsCommand) {
                line = "STLS";
            }

            //サポートテスト
            if (line != null) {
                foreach (string strLine in this._ResponseBodyLineList) {
                    // StartsWith is case-sensitive and prefix-only, so a line "STLS" matches while
                    // "stls" does not.
                    if (strLine.StartsWith(line)) {
                        //サポートしてる
                        return ProcessingStage.Support;
                    }
                }
                //サポートしていない
                return ProcessingStage.NotSupport;
            } else {
                // Command types outside both groups give NotCheck.
                return ProcessingStage.NotCheck;
            }
        }

        /// <summary>
        /// CAPAコマンドの初期化
        /// </summary>
        public CapabilityCommand() : base(false, true)
        {
            this._ResponseBodyLineList = null;
        }

        protected override void ExecuteCommand()
        {
            //CAPAコマンドと利用可能の応答を送信
            string responseMessage = this.SendCommand("CAPA", "\r\n.\r\n");

            //エラーじゃない場合　　支援しているコマンドを返します
            if (!this.Failed) {
                //支援しているコマンドのリスト作成
                this._ResponseBodyLineList = new System.Collections.Generic.List<string>();

                // CRLF is turned into LF before splitting. "+OK\r\nTOP\r\nSTLS\r\n.\r\n" gives the
                // pieces +OK, TOP, STLS, the dot and an empty string. The loop keeps indices 1 to
                // Length-3, which here are TOP and STLS.
                string[] responseMessageArray = responseMessage.Replace("\r\n", "\n").Split('\n');
                for (int index = 1; index < responseMessageArray.Length - 2; index ++) {
                    this._ResponseBodyLineList.Add(responseMessageArray[index]);
                }
            } else {
                //支援してるコマンドリストはNull
                this._ResponseBodyLineList = null;
            }
        }
    }
}
