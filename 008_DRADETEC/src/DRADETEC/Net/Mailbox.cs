/*
 * Represents one IMAP mailbox on the connection held in Client, carrying the name, counts and UID
 * validity that the client's information command fills in. Reading MailDatas first refreshes that
 * information, and it keeps its cached message list only while the UID validity and the message
 * count are unchanged. Rename and Delete send their commands and then bring the client's mailbox
 * list up to date. Names travel in the server's modified UTF-7 form: EncodeModifiedUtf7 builds
 * that form from plain text and DecodeFolderName turns it back. Progress from a client data
 * transfer is passed on through DataForward.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

using DRADETEC.Writer;
using ImapCommands;


namespace DRADETEC.Net
{
	public partial class Mailbox
	{
		//========
		// var
		//========
		private List<string> custom_flags;
		private List<MailData_Imap> mails;
		private bool is_dataforward_only;
		private string raw_name;
		private MailBoxFlags flags;
		private char delimiter;
		private string encode_name;
		private int exists_count;
		private int recent_count;
		private int uid_validity;
		private ImapClient client;
		/// <summary>
		/// Shared by the encoder and the decoder. This encoding is little-endian, so both byte-swap
		/// to reach the big-endian order used inside encoded names.
		/// </summary>
		private static Encoding utf16 = Encoding.GetEncoding("utf-16");

		//========
		// event
		//========
		public event DataForwardHandler DataForward;
		/// <summary>
		/// Once HandleDataForward has run, each handler is started asynchronously through
		/// BeginInvoke instead of being called in turn on this thread.
		/// </summary>
		private void OnDataForward(DataForwardArgs e)
		{
			if (DataForward != null)
			{
				if (is_dataforward_only)
				{
					foreach (DataForwardHandler handler in DataForward.GetInvocationList())
					{
						handler.BeginInvoke(this, e, null, null);
					}
				}
				else
				{
					DataForward(this, e);
				}
			}
		}

		//========
		// method
		//========
		public bool Append(IMailWriter writer, MailFlags mailflags)
		{
			return this.Append(writer.GetData(), mailflags, new string[0]);
		}
		public bool Append(IMailWriter writer, params string[] flags)
		{
			return this.Append(writer.GetData(), MailFlags.none, flags);
		}
		public bool Append(IMailWriter writer)
		{
			return this.Append(writer.GetData(), MailFlags.none, new string[0]);
		}
		public bool Append(IMailWriter writer, MailFlags mailflags, params string[] flags)
		{
			return this.Append(writer.GetData(), mailflags, flags);
		}
		public bool Append(byte[] data, MailFlags mailflags)
		{
			return this.Append(data, mailflags, new string[0]);
		}
		public bool Append(byte[] data, params string[] flags)
		{
			return this.Append(data, MailFlags.none, flags);
		}
		public bool Append(byte[] data)
		{
			return this.Append(data, MailFlags.none, new string[0]);
		}
		public bool Append(byte[] data, MailFlags mailflags, params string[] flags)
		{
			// Wraps the array in a stream, so every byte and writer overload ends in the
			// three-argument stream overload.
			MemoryStream stream = new MemoryStream(data);

			return this.Append(stream, mailflags, flags);
		}
		public bool Append(Stream stream, MailFlags mailflags)
		{
			return this.Append(stream, mailflags, new string[0]);
		}
		public bool Append(Stream stream, params string[] flags)
		{
			return this.Append(stream, MailFlags.none, flags);
		}
		public bool Append(Stream stream)
		{
			return this.Append(stream, MailFlags.none, new string[0]);
		}
		internal void HandleDataForward(object sender, DataForwardArgs e)
		{
			// Nothing clears this flag, so every later notification from this mailbox is also
			// dispatched asynchronously.
			is_dataforward_only = true;
			this.OnDataForward(new DataForwardArgs(e.DataLength, e.TotalLength));
		}

		//========
		// prop
		//========
		internal string RawName
		{
			get { return raw_name; }
			private set { raw_name = value; }
		}
		public MailBoxFlags Flags
		{
			get { return flags; }
			private set { flags = value; }
		}
		internal char Delimiter
		{
			get { return delimiter; }
			private set { delimiter = value; }
		}
		/// <summary>
		/// 現在のメールボックスのフルパスを取得
		/// </summary>
		public string FullName
		{
			get { return DecodeFolderName(this.EncodeName); }
		}
		/// <summary>
		/// 現在のメールボックスのフルパスを、サーバーで使用される形式（Imap-UTF-7）で取得
		/// </summary>
		public string EncodeName
		{
			get { return encode_name; }
			internal set { encode_name = value; }
		}
		/// <summary>
		/// 現在のメールボックスのメールボックス名だけを取得
		/// </summary>
		public string Name
		{
			get
			{
				// Returns the last delimiter-separated segment of the encoded name, still in
				// server form. For example, "INBOX/Sub" with '/' as the delimiter gives "Sub".
				string[] names = this.EncodeName.Split(this.Delimiter);
				if (names.Length != 0)
				{
					return names[names.Length - 1];
				}
				else
				{
					return null;
				}
			}
		}
		/// <summary>
		/// メールボックスに存在するメールの数を取得
		/// </summary>
		public int ExistsCount
		{
			get { return this.exists_count; }
			internal set { this.exists_count = value; }
		}
		/// <summary>
		/// メールボックスに追加されてから一度もチェックされていないメールの数を取得
		/// </summary>
		public int RecentCount
		{
			get { return this.recent_count; }
			internal set { this.recent_count = value; }
		}
		/// <summary>
		/// UIDの有効性を確認するための情報を取得
		/// </summary>
		public int UIDValidity
		{
			get { return this.uid_validity; }
			internal set { this.uid_validity = value; }
		}
		internal string[] CustomFlags
		{
			get
			{
				return custom_flags.ToArray();
			}
			set
			{
				// The setter copies the flags into a new list and the getter returns a fresh
				// array, so callers never hold the stored list.
				custom_flags = new List<string>();
				custom_flags.AddRange(value);
			}
		}
		/// <summary>
		/// メールボックスに存在するメールに関しての情報を取得
		/// </summary>
		public MailData_Imap[] MailDatas
		{
			get
			{
				// Refreshes the counts first. This may discard the cache, in which case the list
				// is fetched again just below.
				CheckValidity();
				if (mails == null)
				{
					mails = new List<MailData_Imap>();
					mails.AddRange(GetMailDatas());
				}
				return mails.ToArray();
			}
		}
		internal ImapClient Client
		{
			get { return this.client; }
			set { this.client = value; }
		}
		/// <summary>
		/// 現在のメールボックスの下位のメールボックスに関しての情報を取得
		/// </summary>
		public Mailbox[] SubMailbox
		{
			get { return this.Client.GetChildMailboxes(this); }
		}
		/// <summary>
		/// 現在購読中であるかを判断する値を設定・取得
		/// </summary>
		public bool Subscribe
		{
			get { return this.Client.MailboxExists(this); }
			set
			{
				DataCommandBase command;
				if (value)
				{
					command = new SelectCommand(this);
				}
				else
				{
					command = new UnselectCommand(this);
				}
				this.Client.SendCommand(command);
			}
		}


		internal Mailbox()
		{
		}

		public override string ToString()
		{
			return string.Format("{0} ({1})", FullName, Flags);
		}

		private void CheckValidity()
		{
			// Captured before the refresh, so that a change made by the information command can be
			// detected.
			int oldUidValidity = this.UIDValidity;

			DataCommandBase update = Client.Session.Mailbox_GetInformation(this);
			Client.SendCommand(update);
	
			if (oldUidValidity != this.UIDValidity)
			{
				mails = null;
			}

			// A cached list whose length differs from ExistsCount is also dropped. For example, 10
			// cached entries against 11 existing messages force a reload.
			if (mails != null && mails.Count != this.ExistsCount)
			{
				mails = null;
			}
		}
		private MailData_Imap[] GetMailDatas()
		{
			DataCommandBase getInfoCommand = Client.Session.Mailbox_GetInformation(this);
			
			// ExistsCount holds the value from the latest refresh; MailDatas calls CheckValidity
			// just before this, so that value is current.
			FetchMessageInfoCommand headerCommand = new FetchMessageInfoCommand(1, ExistsCount);

			CompositeCommand headerGroup = new CompositeCommand(false, true, new DataCommandBase[] { getInfoCommand, headerCommand });

			Client.SendCommand(headerGroup);

			// for mailbox range
			List<MailData_Imap> result = new List<MailData_Imap>();
			// Sequence numbers start at 1, so the fetch results are read from index 1 to
			// ExistsCount; a count of 0 yields an empty array.
			for (int i = 1; i <= this.ExistsCount; i++)
			{
				result.Add( new MailData_Imap( headerCommand.Uids[i], headerCommand.Sizes[i], headerCommand.Flags[i], this));
			}

			return result.ToArray();
		}


		//------------
		// メールボックスの操作
		//------------
		/// <summary>
		/// メールボックスの名前を変更する
		/// </summary>
		/// <param name="name">新しいメールボックス名</param>
		/// <returns>真であれば成功</returns>
		public bool Rename(string name)
		{
			// Callers pass plain text, which is converted to the server form before it is sent and
			// stored.
			string encoded_name = EncodeModifiedUtf7(name);

			DataCommandBase getInfoCommand = Client.Session.Mailbox_GetInformation(this);
			RenameMailboxCommand reMailboxCommand = new RenameMailboxCommand(this, encoded_name);
			
			CompositeCommand groupCommand = new CompositeCommand(false, true, new DataCommandBase[] { getInfoCommand, reMailboxCommand });
			
			Client.SendCommand(groupCommand);
			// Either flag counts as an unsuccessful rename and leaves EncodeName unchanged.
			if (groupCommand.IsSecure || groupCommand.IsFailed)
			{
				return false;
			}
			
			// Renaming INBOX reloads the client's whole mailbox list. Any other mailbox has its
			// children renamed in the client, so their paths follow the new name.
			if(EncodeName == "INBOX")
			{
				Client.Refresh();
			}
			else
			{
				Client.RenameChildMailboxes( this, encoded_name);
			}

			// Set last, so that the child rename above still sees the old name.
			EncodeName = encoded_name;
			return true;
		}
		/// <summary>
		/// メールボックスを削除する
		/// </summary>
		/// <returns>真であれば成功</returns>
		public bool Delete()
		{
			// A mailbox that still has children is not deleted, and the method returns false
			// without sending a delete command.
			if (SubMailbox.Length != 0)
			{
				return false;
			}

			DeleteMailboxCommand deMailboxCommand = new DeleteMailboxCommand(this);
			
			Client.SendCommand(deMailboxCommand);
			if (deMailboxCommand.IsSecure || deMailboxCommand.IsFailed)
			{
				return false;
			}

			// After a successful delete, the client's list is reloaded and an information command
			// is still sent for this object.
			Client.Refresh();

			DataCommandBase getInfoCommand = Client.Session.Mailbox_GetInformation(this);
			
			Client.SendCommand(getInfoCommand);

			return true;
		}
	
		//------------
		// Imapで使われる形式への変換
		//------------
		private class ExString
		{
			public string Code { get; private set; }
			public bool JISWord { get; private set; }

			/// <summary>
			/// Takes characters from the front of code while each one falls in the same class as
			/// the first: one byte or more under DataCommandBase.DefaultEncoding. It returns that
			/// run and leaves the rest in code. It returns null only when code is empty on entry.
			/// </summary>
			public static ExString GetString(ref string code)
			{
				ExString result = null;
				while (code.Length != 0)
				{
					string c = code.Substring(0, 1);
					bool j = DataCommandBase.DefaultEncoding.GetByteCount(c) != 1;
					if (result == null)
					{
						result = new ExString() { Code = c, JISWord = j };
					}
					else if (result.JISWord != j)
					{
						break;
					}
					else
					{
						result.Code += c;
					}
					code = code.Substring(1);
				}
				return result;
			}
		}

		/// <summary>
		/// Splits the name into runs of single-byte and multi-byte characters. Single-byte runs are
		/// copied with each "&amp;" written as "&amp;-", and each multi-byte run is written as
		/// "&amp;", its ToBase64 form, then "-". For example, "a&amp;b" becomes "a&amp;-b".
		/// </summary>
		internal static string EncodeModifiedUtf7(string name)
		{
			List<ExString> names = new List<ExString>();

			string source = name;
			while (source.Length != 0)
			{
				ExString ex = ExString.GetString(ref source);
				if (ex != null)
				{
					names.Add(ex);
				}
			}

			string result = string.Empty;
			foreach (ExString ex in names)
			{
				if (!ex.JISWord)
				{
					result += ex.Code.Replace("&", "&-");
				}
				else
				{
					result += @"&" + ToBase64(ex.Code) + @"-";
				}
			}
			return result;
		}
		private static string ToBase64(string value)
		{
			// The value must not be empty, because the padding loop reads its last character;
			// every run passed in holds at least one character.
			Encoding utf16Encoding = utf16;

			byte[] utf16array = utf16Encoding.GetBytes(value);
			// Swaps each byte pair to turn little-endian UTF-16 into big-endian. For example,
			// U+3042 encodes as 42 30, swaps to 30 42, and becomes "MEI=" in base64.
			for (int i = 0; i < utf16array.Length - 1; i += 2)
			{
				byte temp = utf16array[i];
				utf16array[i] = utf16array[i + 1];
				utf16array[i + 1] = temp;
			}

			string result = Convert.ToBase64String(utf16array);
			// Each '/' becomes ',' and the trailing '=' padding is trimmed, so the example above
			// ends as "MEI".
			result = result.Replace('/', ',');

			while (result[result.Length - 1] == '=')
			{
				result = result.Substring(0, result.Length - 1);
			}
			return result;
		}

		//------------
		// 自分の形式への変換
		//------------
		internal static string DecodeFolderName(string encoded)
		{
			// Each "&...-" section is replaced through DecodeString. Text outside such sections,
			// and an "&" with no closing "-", stays as it is.
			Regex regex = new Regex(@"&(?<code>[^\-]*)\-");
			return regex.Replace(encoded, new MatchEvaluator(DecodeString));
		}
		private static string DecodeString(Match match)
		{
			string baseCode = match.Groups["code"].Value;
			// An empty section, "&-", stands for a literal ampersand.
			if (baseCode.Length == 0)
			{
				return "&";
			}

			// Restores the padding and the '/' characters that ToBase64 changed. For example,
			// "MEI" becomes "MEI=", which decodes to 30 42, and the swap below turns those bytes
			// back into U+3042.
			while (baseCode.Length % 4 != 0)
			{
				baseCode += "=";
			}
			baseCode = baseCode.Replace(',', '/');

			byte[] diff = Convert.FromBase64String(baseCode);
			for (int i = 0; i < diff.Length - 1; i += 2)
			{
				byte temp = diff[i];
				diff[i] = diff[i + 1];
				diff[i + 1] = temp;
			}

			string result = utf16.GetString(diff);
			return result;
		}
	}
}
