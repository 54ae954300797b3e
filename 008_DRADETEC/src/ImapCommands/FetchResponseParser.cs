/*
 * Extracts FETCH records and mailbox status from IMAP response text with regular expressions. The
 * record parser makes two passes, so records come out grouped by pattern rather than ordered by
 * number, and the mailbox overload writes EXISTS and keyword flags straight into the mailbox.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace ImapCommands
{
	/// <summary>
	/// IMAPで使うIDを格納する
	/// </summary>
	internal class FetchResponseParser
	{
		public static FetchResponseParser.FetchRecord[] Parse(string Message)
		{
			List<FetchResponseParser.FetchRecord> imas = new List<FetchResponseParser.FetchRecord>();

			//fetch 11:11 (FLAGS RFC822.SIZE UID)
			Regex rui = new Regex(@"\* (?<num>[\d]+) FETCH \(UID (?<uid>[\d]+) RFC822.SIZE (?<size>[\d]+) FLAGS \((?<flags>[^)]*)\)\)");

			Match mach = rui.Match(Message);
			while (mach.Success)
			{
				FetchRecord ima = new FetchRecord();
				ima.Number = int.Parse(mach.Groups["num"].Value);
				ima.Uid = mach.Groups["uid"].Value;
				ima.Size = int.Parse(mach.Groups["size"].Value);
				// Splitting an empty flag list, (), yields one empty string.
				ima.Flags = mach.Groups["flags"].Value.Split(new char[] { ' ' });

				mach = mach.NextMatch();
				imas.Add(ima);
			}


			//FETCH 11:11 (FLAGS UID)
			rui = new Regex(@"\* (?<num>[\d]+) FETCH \(UID (?<uid>[\d]+) FLAGS \((?<flags>[^)]*)\)\)");

			mach = rui.Match(Message);
			while (mach.Success)
			{
				FetchRecord ima = new FetchRecord();
				ima.Number = int.Parse(mach.Groups["num"].Value);
				ima.Uid = mach.Groups["uid"].Value;
				ima.Flags = mach.Groups["flags"].Value.Split(new char[] { ' ' });

				mach = mach.NextMatch();
				imas.Add(ima);
			}

			return imas.ToArray();
		}

		/// <summary>
		/// 応答にある EXISTS と FLAGS(メールボックスで使えるフラグ)をメールボックスに反映します。
		/// </summary>
		public static void Parse(string Message, DRADETEC.Net.Mailbox mailbox)
		{
			foreach (Match exists in Regex.Matches(Message, @"\* (?<num>[\d]+) EXISTS"))
			{
				// Each EXISTS line overwrites the count, so the last one wins.
				mailbox.ExistsCount = int.Parse(exists.Groups["num"].Value);
			}
			Match flags = Regex.Match(Message, @"\* FLAGS \((?<flags>[^)]*)\)");
			if (flags.Success)
			{
				// Only keywords are kept; system flags start with a backslash.
				mailbox.CustomFlags = Array.FindAll(flags.Groups["flags"].Value.Split(' '), f => f.Length != 0 && !f.StartsWith("\\"));
			}
		}

		public class FetchRecord
		{
			public int Number;
			public string Uid;
			public int Size;
			public string[] Flags;
		}
	}
}
