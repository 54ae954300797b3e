/*
 * Runs the tagged request and reply cycle shared by the IMAP commands. Exchange tags and writes a
 * command, then gathers reply lines until its own tagged status line. ReadResponseLine pulls in
 * any literal a line announces and keeps the literal's raw bytes in Chunks for the caller.
 * WriteData streams APPEND data out, and the public events forward to the handler fields that
 * these loops raise.
 */
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using DRADETEC.Net;

namespace ImapCommands
{
	/// <summary>
	/// DataCommandBase のタグ付きコマンドの送受信の部分です。
	/// </summary>
	internal abstract partial class DataCommandBase
	{
		/// <summary>
		/// Matches a line ending in a literal marker such as "{42}\r\n", meaning 42 raw bytes
		/// follow.
		/// </summary>
		private static readonly Regex literalPattern = new Regex(@"\{(?<length>\d+)\}\r\n$");

		/// <summary>
		/// コマンドの処理が終わったときに発生します。
		/// </summary>
		public event EventHandler MethodAfterExec
		{
			add { End += value; }
			remove { End -= value; }
		}

		/// <summary>
		/// リテラル(メールのデータなど)の受信が進んだときに発生します。
		/// </summary>
		public event DataReceiveHandler DataReceive
		{
			add { DataReceiveHandler += value; }
			remove { DataReceiveHandler -= value; }
		}

		/// <summary>
		/// データの送信(APPEND)が進んだときに発生します。
		/// </summary>
		public event DataForwardHandler DataForward
		{
			add { DataForwardHandler += value; }
			remove { DataForwardHandler -= value; }
		}

		/// <summary>
		/// このクラスが受信したことを通知します。
		/// </summary>
		protected void RaiseResponse(MessageArgs e)
		{
			NotifyMessage(e);
		}

		protected string SendCommand(string command)
		{
			return Exchange(command, null);
		}

		protected string Exchange(string send)
		{
			return Exchange(send, null);
		}

		/// <summary>
		/// コマンドに新しいタグを付けて送り、そのタグの状態行か ResponseFilter が受け入れた行までの応答を返します。
		/// Done が設定されていれば(継続要求 "+" の後)、タグを付けずに同じコマンドの続きとして送ります。
		/// send が null なら送らずに一行(挨拶)だけ受信します。NO と BAD は Failed にします。
		/// logMessage は送信の通知に使う文字列です(null なら send)。リテラル {n} は Chunks にも入ります。
		/// </summary>
		protected string Exchange(string send, string logMessage)
		{
			if (send != null)
			{
				string log = logMessage ?? send;
				// Done marks a continuation after "+", which is sent under the previous tag; a
				// null seqnum forces a new tag.
				if (!Done || seqnum == null)
				{
					// Tags come from an atomic counter, so after 4 the next tag is "A0005".
					seqnum = "A" + System.Threading.Interlocked.Increment(ref sequenceSeed).ToString("D4");
					send = seqnum + " " + send;
					log = seqnum + " " + log;
				}
				Done = false;
				WriteLine(send, log);
			}
			// Chunks holds only this exchange's literals, so callers must read it before the next
			// Exchange.
			Chunks.Clear();
			StringBuilder response = new StringBuilder();
			while (true)
			{
				string line = ReadResponseLine();
				response.Append(line);
				if (send == null || (ResponseFilter != null && ResponseFilter(line)))
				{
					break;
				}
				// Untagged lines are gathered. The line with this tag ends the reply, and any
				// status but OK, such as "A0005 NO", sets Failed, which this method never clears.
				if (line.StartsWith(seqnum + " "))
				{
					Failed = Failed || !line.Substring(seqnum.Length + 1).StartsWith("OK");
					break;
				}
			}
			string text = response.ToString();
			NotifyMessage(new MessageArgs(text, MessageTypes.Receive));
			return text;
		}

		/// <summary>
		/// 応答の一行を、リテラルがあればその中身も含めて受信します。
		/// </summary>
		private string ReadResponseLine()
		{
			StringBuilder text = new StringBuilder();
			while (true)
			{
				string line = DefaultEncoding.GetString(ReadLineBytes());
				text.Append(line);
				Match match = literalPattern.Match(line);
				if (!match.Success)
				{
					return text.ToString();
				}
				// After the literal the line continues, so the next physical line is appended to
				// the same logical line.
				byte[] literal = ReadLiteral(int.Parse(match.Groups["length"].Value));
				Chunks.Add(new MemoryStream(literal));
				text.Append(DefaultEncoding.GetString(literal));
			}
		}

		private byte[] ReadLiteral(int length)
		{
			byte[] data = new byte[length];
			int read = 0;
			while (read < length)
			{
				int count;
				try
				{
					count = commandTransmitter.Read(data, read, Math.Min(MaxDataLength, length - read));
				}
				catch (IOException)
				{
					count = 0;
				}
				// A zero-length read or an IOException means the literal cannot be completed, so
				// the failure is raised as ConnectionException.
				if (count <= 0)
				{
					Failed = true;
					throw new ConnectionException();
				}
				read += count;
				if (DataReceiveHandler != null) DataReceiveHandler(this, new DataReceiveArgs(read));
			}
			return data;
		}

		/// <summary>
		/// source の残りをそのまま送ります(APPEND のリテラル)。
		/// </summary>
		protected void WriteData(Stream source)
		{
			// Computing total needs a seekable stream, and the value only feeds progress reports.
			int total = (int)(source.Length - source.Position);
			byte[] buffer = new byte[MaxDataLength];
			int sent = 0;
			int count;
			while ((count = source.Read(buffer, 0, buffer.Length)) > 0)
			{
				try
				{
					commandTransmitter.Write(buffer, 0, count);
				}
				catch (IOException)
				{
					Failed = true;
					throw new ConnectionException();
				}
				sent += count;
				if (DataForwardHandler != null) DataForwardHandler(this, new DataForwardArgs(sent, total));
			}
		}

		/// <summary>
		/// メールボックス名を IMAP の quoted string にします。
		/// </summary>
		protected static string Quote(string name)
		{
			// Backslashes are doubled before quotes are escaped, so a"b\c becomes "a\"b\\c".
			return "\"" + name.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
		}
	}
}
