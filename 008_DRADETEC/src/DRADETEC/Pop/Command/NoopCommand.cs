/*
 * Sends NOOP to keep an idle session alive and fails only when no reply comes back; the reply text
 * itself is not checked.
 */
namespace DRADETEC.Pop.Command
{
    /// <summary>
    /// キープアライブ用ＮＯＯＰコマンド
    /// </summary>
    internal class NoopCommand : PopCommandBase
    {
        public NoopCommand() : base(true ,false)
        {
        }

        protected override void ExecuteCommand()
        {
            string responseMessage = this.SendCommand("NOOP ", "\r\n");
            if (responseMessage == null) {
                this.Failed = true;
            }
        }
    }
}
