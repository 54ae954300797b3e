/*
 * Fetches the UID, size and flags for a range of message sequence numbers and stores them in
 * arrays indexed by sequence number.
 */
using System;
using System.Collections.Generic;

namespace ImapCommands
{
	/// <summary>
	/// アドレスの収集を受け持ちます。
	/// </summary>
	internal class FetchMessageInfoCommand : DataCommandBase
	{
		private int Min, Max;
		private string[] uids;
		private int[] sizes;
		private System.Collections.Generic.List<string>[] flags;

		public string[] Uids
		{
			get { return uids; }
			private set { uids = value; }
		}
		public int[] Sizes
		{
			get { return sizes; }
			private set { sizes = value; }
		}
		public System.Collections.Generic.List<string>[] Flags
		{
			get { return flags; }
			private set { flags = value; }
		}

		public FetchMessageInfoCommand(int Min, int Max)
			: base(false, true)
		{
			this.Min = Min;
			this.Max = Max;
		}

		protected override void ExecuteCommand()
		{
			// An empty range sends nothing and leaves Uids, Sizes and Flags null.
			if (Max < Min) return;

			string msg = SendCommand(string.Format("FETCH {0}:{1} (UID RFC822.SIZE FLAGS)", Min, Max));

			Failed = Failed || msg == null;
			if (Failed) return;

			// Arrays are sized Max + 1 so that index n is message n; e.g. Min 3 and Max 5 give
			// length 6, with slots 0 to 2 left null or zero, as are slots for messages no record
			// matched.
			Uids = new string[Max + 1];
			Sizes = new int[Max + 1];
			Flags = new System.Collections.Generic.List<string>[Max + 1];

			FetchResponseParser.FetchRecord[] imas = FetchResponseParser.Parse(msg);
			foreach (FetchResponseParser.FetchRecord i in imas)
			{
				Uids[i.Number] = i.Uid;
				Sizes[i.Number] = i.Size;
				Flags[i.Number] = new List<string>();
				Flags[i.Number].AddRange(i.Flags);
			}

		}

	}
}
