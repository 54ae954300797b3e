/*
 * Selects a mailbox with SELECT unless the shared ConnectionState already records this mailbox's
 * UIDVALIDITY, then copies EXISTS, RECENT, UIDVALIDITY and keyword flags from the response into
 * the mailbox and records the new UIDVALIDITY as current.
 */
using System;
using System.Text.RegularExpressions;
using DRADETEC.Net;
using App.State;

namespace ImapCommands
{
	//----
	// メールボックス操作
	//----
	internal class SelectMailboxCommand : DataCommandBase
	{
		private Mailbox mailbox;
		private ConnectionState state;

		//====
		// cons
		//====
		public SelectMailboxCommand(ConnectionState state, Mailbox mailbox)
			: base(false, true)
		{
			this.state = state;
			this.mailbox = mailbox;
		}


		//====
		// method
		//====
		protected override void ExecuteCommand()
		{
			if (state.CurrentId == mailbox.UIDValidity)
			{
				return;
			}

			// Backslashes are doubled before quotes are escaped, so the backslash added before
			// each quote is not doubled again.
			string name = mailbox.EncodeName.Replace("\\", "\\\\").Replace("\"", "\\\"");
			string result = SendCommand("SELECT \"" + name + "\"");
			if (result == null)
			{
				Failed = true;
			}
			if (Failed)
			{
				return;
			}

			Regex regex = new Regex(@"\* (?<exists>[\d]+) EXISTS");
			Match match = regex.Match(result);
			if (match.Success)
			{
				mailbox.ExistsCount = int.Parse(match.Groups["exists"].Value);
			}

			regex = new Regex(@"\* (?<recent>[\d]+) RECENT");
			match = regex.Match(result);
			if (match.Success)
			{
				mailbox.RecentCount = int.Parse(match.Groups["recent"].Value);
			}

			// Only an untagged OK line carrying the UIDVALIDITY response code is matched here.
			regex = new Regex(@"\* OK \[UIDVALIDITY (?<uid>[\d]+)\]");
			match = regex.Match(result);
			if (match.Success)
			{
				mailbox.UIDValidity = int.Parse(match.Groups["uid"].Value);
			}

			//-----

			FetchResponseParser.Parse(result, mailbox);
			// Reached only on success, so a failed SELECT leaves the previous state and the next
			// call tries again.
			state.CurrentId = mailbox.UIDValidity;
		}
	}
}
