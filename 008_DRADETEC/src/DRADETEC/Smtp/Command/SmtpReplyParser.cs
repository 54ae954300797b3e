/*
 * Parses SMTP reply lines into one entry per reply code and tracks whether each code's reply is
 * still continued. ExtractLine is given a buffer, removes its first complete line and returns the
 * rest, so callers loop until nothing more is consumed; FinishedReplies and HasFinalReply then
 * report completed replies. Lines with the same code merge into one entry, and AccumulatedText
 * keeps every consumed raw line.
 */
using System;

namespace DRADETEC.Smtp.Command
{
	/// <summary>
	/// Smtp通信で行うコマンドの管理を行います。
	/// </summary>
	internal partial class SmtpReplyParser
	{
		/// <summary>
		/// レスポンスで受信したメッセージです。
		/// </summary>
		private string lastMessage;

		/// <summary>
		/// レスポンスのナンバーを格納しています。
		/// </summary>
		private int lastResponseNumber;

		/// <summary>
		/// データが非同期に送られた時に、データを保持しておくのに使います。
		/// 受け取ったデータが終端でない場合は、次も同じように非同期に受け取ります。
		/// </summary>
		private System.Collections.ArrayList Responses;

		/// <summary>
		/// レスポンスで返却されたキューのうち、完成したキューの数
		/// </summary>
		public int FinishedReplies
		{
			get
			{
				int count = 0;
				foreach (ReplyEntry entry in Responses)
				{
					if (entry.IsContinued == false)
					{
						count++;
					}
				}
				return count;
			}
		}

		/// <summary>
		/// 変換中に使用したメッセージ全体を返却します。
		/// </summary>
		public string AccumulatedText
		{
			get { return lastMessage; }
		}


		/// <summary>
		/// レスポンスで返却されたメッセージを返却します。
		/// </summary>
		public string GetText(int code)
		{
			foreach (ReplyEntry entry in Responses)
			{
				if (entry.Code == code)
				{
					return entry.Text;
				}
			}
			return null;
		}

		/// <summary>
		/// レスポンスで返却されたレスポンスの結果のうち終端のレスポンスを返します
		/// </summary>
		public SmtpReplyCode LastCode
		{
			// Cast of the code from the most recently parsed line, or of the mode passed to the
			// copying constructor.
			get { return (SmtpReplyCode)lastResponseNumber; }
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		public SmtpReplyParser()
		{
			Responses = new System.Collections.ArrayList();
			lastMessage = string.Empty;
		}

		/// <summary>
		/// クラスをコピーして作成します。
		/// 送られてきたレスポンスを設定値として変更してコピーしたクラスを返します。
		/// </summary>
		public SmtpReplyParser(SmtpReplyParser command, SmtpReplyCode mode)
		{
			// The ArrayList reference is shared, so entries parsed through either instance show up
			// in both until one calls Reset, which gives only that instance a new list.
			Responses = command.Responses;
			lastMessage = command.lastMessage;
			lastResponseNumber = (int)mode;
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		public void Reset()
		{
			Responses = new System.Collections.ArrayList();
			lastMessage = string.Empty;
			lastResponseNumber = 0;
		}

		/// <summary>
		/// 指定したレスポンスが実行済みであるかという値を返却します。
		/// </summary>
		public bool HasFinalReply(SmtpReplyCode mode)
		{
			foreach (ReplyEntry item in Responses)
			{
				if (item.Code == (int)mode && !item.IsContinued)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// 指定した値が終端になるまで解析を進めます。
		/// </summary>
		public string ExtractLine(string Value, string delimiter)
		{
			string result = Value;
			if (result.IndexOf(delimiter) != -1)
			{
				string crlfmsg = result.Substring(0, result.IndexOf(delimiter) + delimiter.Length);
				result = result.Substring(crlfmsg.Length);

				int num;
				bool flag;
				//先頭3文字が数値かどうかを判断します。
				if (IsNumber(crlfmsg, 0, 3))
				{
					num = int.Parse(crlfmsg.Substring(0, 3));
					flag = crlfmsg[3] == '-';
				}
				else
				{
					// A line without a leading code is treated as a continuation of the most
					// recently added entry.
					num = ((ReplyEntry)Responses[Responses.Count - 1]).Code;
					flag = true;
				}

				// Skips four characters, which on a coded line are the code and its separator; the
				// trailing delimiter stays in the text.
				string text = crlfmsg.Substring(4);
				ReplyEntry newEntry = new ReplyEntry(num);

				foreach (ReplyEntry entry in Responses)
				{
					if (entry.Code == num)
					{
						entry.AppendText(text);
						entry.IsContinued = flag;
						newEntry = null;
						break;
					}
				}
				if (newEntry != null)
				{
					newEntry.AppendText(text);
					newEntry.IsContinued = flag;
					Responses.Add(newEntry);
				}
				lastMessage += crlfmsg;
				lastResponseNumber = num;
			}
			return result;
		}

		/// <summary>
		/// 指定した範囲の文字がすべて数字であるかを判断します。
		/// </summary>
		private bool IsNumber(string value, int start, int length)
		{
			for (int i = start; i < start + length; i++)
			{
				// A string shorter than the range fails the check instead of throwing.
				if (value.Length <= i)
				{
					return false;
				}
				char c = value[i];
				if (c != '0' && c != '1' && c != '2' && c != '3' && c != '4' && c != '5' && c != '6' && c != '7' && c != '8' && c != '9')
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// レスポンスの番号ごとの内容を保持します。
		/// </summary>
		private partial class ReplyEntry
		{
			public readonly int Code;
			public bool IsContinued;
			private string text;

			public ReplyEntry(int code)
			{
				Code = code;
			}
		}
	}
}
