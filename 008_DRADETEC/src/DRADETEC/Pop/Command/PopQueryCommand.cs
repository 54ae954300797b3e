/*
 * Fetches only a message's header with POP3 "TOP n 0", reads the multi-line reply, and sets Failed
 * when ReadMultiLine reports failure.
 */
namespace DRADETEC.Pop.Command
{
	/// <summary>
	/// TOP n 0 でメールのヘッダを受信します。
	/// </summary>
	internal class PopQueryCommand : MultiLineCommand
	{
		private readonly int number;

		public PopQueryCommand(int number, bool background)
			: base(0, 1024 * 10, background)
		{
			this.number = number;
		}

		protected override void ExecuteCommand()
		{
			SendCommand_Line("TOP " + number.ToString() + " 0", null);
			Failed = !ReadMultiLine();
		}
	}
}
