/*
 * Retrieves a whole message with POP3 "RETR n", passing the size from LIST as both base arguments,
 * and sets Failed when the multi-line reply cannot be read.
 */
namespace DRADETEC.Pop.Command
{
	/// <summary>
	/// RETR n でメール全体を受信します。
	/// </summary>
	internal class PopRetrCommand : MultiLineCommand
	{
		private readonly int number;

		/// <param name="length">LIST で得たメールのサイズ。受信バッファの大きさに使います。</param>
		public PopRetrCommand(int number, int length, bool background)
			: base(length, length, background)
		{
			this.number = number;
		}

		protected override void ExecuteCommand()
		{
			SendCommand_Line("RETR " + number.ToString(), null);
			Failed = !ReadMultiLine();
		}
	}
}
