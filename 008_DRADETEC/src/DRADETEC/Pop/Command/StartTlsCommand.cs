/*
 * Sends STLS and marks the command failed unless the reply begins with +OK, keeping any failure
 * that was already recorded.
 */
using System;

namespace DRADETEC.Pop.Command
{
	// STLS (only keyword check)
	internal class StartTlsCommand : PopCommandBase	
	{
		public StartTlsCommand()
			: base(false, false)
		{
		}

		protected override void ExecuteCommand()
		{
			string result = SendCommand_Line("STLS ", "\r\n");
			Failed = Failed || !result.StartsWith("+OK");
		}
	}
}
