/*
 * Turns one line of an IMAP LIST or LSUB response into a Mailbox and sends an APPEND command for
 * this mailbox. CreateMailbox matches the line against listPattern. It then unquotes the name,
 * takes the hierarchy delimiter and maps the known attributes onto MailBoxFlags. Append joins the
 * flag names, wraps the stream in an AppendCommand and sends it through the client. It reports
 * success from the command's IsFailed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using ImapCommands;

namespace DRADETEC.Net
{
	/// <summary>
	/// Mailbox の LIST 応答の解析と APPEND の部分です。
	/// </summary>
	public partial class Mailbox
	{
		// * LIST (\HasNoChildren) "/" "INBOX"  (LSUB lines have the same form)
		private static readonly Regex listPattern = new Regex("^\\* (LIST|LSUB) \\((?<flags>[^)]*)\\) (NIL|\"(?<delimiter>\\\\?.)\") (?<name>.+?)\\r?\\n?$");

		/// <summary>
		/// LIST または LSUB の応答の一行からメールボックスを作ります(pool があればそこから取り出します)。他の行なら null です。
		/// </summary>
		internal static Mailbox CreateMailbox(string listLine, App.State.MailboxPool pool)
		{
			Match match = listPattern.Match(listLine);
			if (!match.Success)
			{
				// Tagged status lines and any other untagged response give null, so callers can
				// feed every response line through here.
				return null;
			}
			string raw = match.Groups["name"].Value;
			string name = raw;
			if (name.Length >= 2 && name.StartsWith("\"") && name.EndsWith("\""))
			{
				// A quoted name loses its outer quotes and its escapes, so "A \"b\"" becomes A
				// "b"; RawName keeps the text as received.
				name = name.Substring(1, name.Length - 2).Replace("\\\"", "\"").Replace("\\\\", "\\");
			}
			Mailbox mailbox = pool != null ? pool.GetMailbox(name) : new Mailbox();
			mailbox.RawName = raw;
			mailbox.EncodeName = name;
			string delimiter = match.Groups["delimiter"].Value;
			// NIL leaves the group empty and gives '\0'; a quoted "\\" captures two characters,
			// and taking the last one gives a single backslash.
			mailbox.Delimiter = delimiter.Length == 0 ? '\0' : delimiter[delimiter.Length - 1];
			MailBoxFlags flags = MailBoxFlags.None;
			foreach (string attribute in match.Groups["flags"].Value.Split(' '))
			{
				// Attributes are compared case-insensitively, and any attribute not listed here is
				// dropped.
				switch (attribute.ToLower())
				{
					case "\\noinferiors": flags |= MailBoxFlags.NoInferiors; break;
					case "\\noselect": flags |= MailBoxFlags.NoSelect; break;
					case "\\marked": flags |= MailBoxFlags.Marked; break;
					case "\\unmarked": flags |= MailBoxFlags.Unmarked; break;
					case "\\haschildren": flags |= MailBoxFlags.HasChildren; break;
					case "\\hasnochildren": flags |= MailBoxFlags.HasNoChildren; break;
				}
			}
			mailbox.Flags = flags;
			return mailbox;
		}

		/// <summary>
		/// メールをこのメールボックスに追加(APPEND)します。
		/// </summary>
		public bool Append(Stream stream, MailFlags mailflags, params string[] flags)
		{
			// Nothing is sent when the client is disconnected.
			if (!this.Client.Connected) return false;

			List<string> names = new List<string>(MailData_Imap.ToFlagNames(mailflags));
			names.AddRange(flags);
			AppendCommand command = new AppendCommand(this, names.ToArray(), stream);
			// The handler is attached only around this one SendCommand call and removed right
			// after it.
			command.DataForward += new DataForwardHandler(HandleDataForward);
			this.Client.SendCommand(command);
			command.DataForward -= new DataForwardHandler(HandleDataForward);
			return !command.IsFailed;
		}
	}
}
