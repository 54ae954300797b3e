/*
 * Reads one reply line from the POP connection without sending a command and stores it in Line.
 * The command is marked failed on a connection error or when no line arrives.
 */
using DRADETEC.Net;
using App.Common;

namespace DRADETEC.Pop.Command
{
	// Read one response line without sending a command
	internal class ReadLineCommand : PopCommandBase, ILabeled
	{
		private string line;

		public string Line
		{
			get { return line; }
		}

		public ReadLineCommand()
			: base(false, false)
		{
		}

		protected override void ExecuteCommand()
		{
			try
			{
				line = SendCommand_Line(null, "\r\n");
			}
			catch (ConnectionException)
			{
				Failed = true;
				return;
			}
			Failed = line == null;
		}
	}
}
