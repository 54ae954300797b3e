/*
 * Sends LIST with an empty reference name and stores the reply split into non-empty CRLF-separated
 * lines. The pattern is "*" unless only_subscribed is set, in which case it is empty.
 */
using System;
using DRADETEC.Net;

namespace ImapCommands
{
	internal class ListCommand : DataCommandBase
	{
		public string[] ListLines { get; private set; }

		private bool only_subscribed;
		public ListCommand(bool only_subscribed): base(false, true)
		{
			ListLines = null;
			this.only_subscribed = only_subscribed;
		}

		protected override void ExecuteCommand()
		{
			string command;
			if (only_subscribed)
			{
				command = "LIST \"\" \"\"";
			}
			else
			{
				command = "LIST \"\" *";
			}
			string result = SendCommand(command);
			if (result == null)
			{
				// A null reply marks the command failed and leaves ListLines as an empty array,
				// not null.
				Failed = true;
			}
			if (result != null)
			{
				ListLines = result.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
			}
			else
			{
				ListLines = new string[0];
			}
		}

	}

}
