/*
 * Sends STARTTLS through SendCommand, which is Exchange without a separate log text, and fails on
 * a missing reply or a non-OK tagged status.
 */
using System.Collections.Generic;

namespace ImapCommands
{
	/// <summary>
	/// STARTTLSの通知を受け持ちます。
	/// </summary>
	internal class StartTlsCommand : DataCommandBase
	{
		private List<string> lines;

		public List<string> Lines
		{
			get { return lines; }
			private set { lines = value; }
		}

		public StartTlsCommand()
			: base(false, true)
		{
		}

		protected override void ExecuteCommand()
		{
			string msg = SendCommand("STARTTLS");

			Failed = Failed || msg == null;
		}


	}
}
