/*
 * Sends CAPABILITY and keeps the server's capability words so CheckStartTlsAvailability can tell
 * whether STARTTLS may be used; ExecuteCommand has to run first, since until then the list is null
 * and a STARTTLS check reports Unavailable.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace ImapCommands
{
	/// <summary>
	/// IMAPの利用可能機能表示を受け持ちます。
	/// </summary>
	internal class CapabilityCommand : DataCommandBase
	{
		private List<string> capabilitylist;

		public CapabilityCommand()
			: base(false, true)
		{
		}

		protected override void ExecuteCommand()
		{
			string msg = SendCommand("CAPABILITY");

			Failed = Failed || msg == null;
			if (msg == null) return;


			//可能な機能一覧の解析
			Regex regularcapability = new Regex(@"\* CAPABILITY (?<value>.*)");
			string[] imaps = msg.Replace("\r\n", "\n").Split('\n');
			// Only the first response line is examined; its words after "* CAPABILITY " are split
			// on single spaces, and a non-matching first line leaves the list null.
			Match machth = regularcapability.Match(imaps[0]);
			if (machth.Success)
			{
				capabilitylist = new List<string>();
				capabilitylist.AddRange(machth.Groups["value"].Value.Split(' '));
			}
			else
			{
				capabilitylist = null;
			}

		}

		/// <summary>
		/// 指定した方法での通信が可能であるかを取得します。
		/// </summary>
		public Processing.ProcessingStage CheckStartTlsAvailability(DataCommandBase Command)
		{
			string kind = null;
			if (Command is StartTlsCommand) kind = "STARTTLS";

			if (kind == null) return Processing.ProcessingStage.NotApplicable;
			if (capabilitylist == null) return Processing.ProcessingStage.Unavailable;

			foreach (string capability in capabilitylist)
			{
				// Prefix matching, so any word beginning with STARTTLS counts.
				if (capability.StartsWith(kind)) return Processing.ProcessingStage.Available;
			}

			return Processing.ProcessingStage.Unavailable;
		}

	}
}
