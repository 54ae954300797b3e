/*
 * Reads SMTP replies from a stream and feeds them line by line into an SmtpReplyParser until a
 * final reply line is complete. ReceiveReply splits incoming text at CRLF boundaries, keeping any
 * partial line for the next read, and raises the received notification before parsing the text;
 * subclasses implement HandleReply to act on the parsed result.
 */
using System;
using System.Text;
using System.Net.Sockets;
using System.IO;
using System.Threading;

namespace DRADETEC.Smtp.Command
{
	/// <summary>
	/// Smtpのコマンドに関する機能の親クラスです。
	/// </summary>
	internal abstract partial class SmtpCommandBase
	{
		//改行コード
		private const string NewLine = "\r\n";

		private DRADETEC.Net.MessageReceiveHandler MessageReceiveHandler;
		private DRADETEC.Net.MessageSendHandler MessageSendHandler;
		private EventHandler endHandler;
		private bool finished;
		protected bool Succeeded;
		private Stream stream;
		private int timeoutSeconds;
		protected SmtpErrorResponse Response;
		protected SmtpReplyParser ReplyBuffer;

		/// <summary>
		/// 初期化します。
		/// </summary>
		public SmtpCommandBase()
		{
			ReplyBuffer = new SmtpReplyParser();
		}

		/// <summary>
		/// このクラスが処理した文字列をSMTPで送信したことを通知します。
		/// </summary>
		protected void OnMessageSent(DRADETEC.Net.MessageArgs e)
		{
			if (MessageSendHandler != null) MessageSendHandler(this, e);
		}

		/// <summary>
		/// このクラスの処理が終了した場合は true、それ以外の場合は false を返します。
		/// </summary>
		public bool IsFinished
		{
			get { return finished; }
		}

		/// <summary>
		/// このクラスの処理が正常に終了した場合は true、それ以外の場合は false を返します。
		/// </summary>
		public bool IsSucceeded
		{
			get { return Succeeded; }
		}

		string receiveBuffer = string.Empty;

		/// <summary>
		/// 受信処理を行います。
		/// </summary>
		bool ReceiveReply()
		{
			// Text left over from an earlier call may already hold a complete reply, in which case
			// no read is needed.
			receiveBuffer = ReplyBuffer.ExtractLine(receiveBuffer, NewLine);
			//既に完了しているので終了
			if (0 < ReplyBuffer.FinishedReplies) return true;

			byte[] buffer = new byte[1024];
			string lastmsg = string.Empty;

			// The deadline is pushed forward whenever data arrives, so timeoutSeconds limits the
			// silence between reads, not the whole exchange.
			DateTime lastdt = DateTime.Now.AddSeconds(timeoutSeconds);

			while (true)
			{
				int length = 0;
				try
				{
					length = stream.Read(buffer, 0, buffer.Length);
				}
				catch
				{
					//ストリームが読み込みを受け付けないので終了
					return false;
				}
				if (length == 0)
				{
					//無限ループを避ける
					if (lastdt < DateTime.Now) return false;

					System.Threading.Thread.Sleep(50);
				}
				else
				{
					lastdt = DateTime.Now.AddSeconds(timeoutSeconds);
					
					string msg = lastmsg + Encoding.GetEncoding(50220).GetString(buffer, 0, length);
					// Only whole lines go on: for input 250-A, CRLF, 25 the part through the CRLF
					// stays in msg and 25 waits in lastmsg for the next read; with no CRLF at all
					// everything waits.
					if (!msg.EndsWith(NewLine))
					{
						int index = msg.LastIndexOf(NewLine);
						if (index == -1)
						{
							lastmsg = msg;
							msg = string.Empty;
						}
						else
						{
							lastmsg = msg.Substring(index + 2);
							msg = msg.Substring(0, index + 2);
						}
					}
					else
					{
						lastmsg = string.Empty;
					}
					receiveBuffer += msg;

					OnMessageReceived(new DRADETEC.Net.MessageArgs(msg, DRADETEC.Net.MessageTypes.Receive));
					int lastLength = -1;
					// ExtractLine consumes at most one line per call, so it repeats until the
					// buffer stops shrinking or a final reply completes.
					while (lastLength != receiveBuffer.Length)
					{
						lastLength = receiveBuffer.Length;
						receiveBuffer = ReplyBuffer.ExtractLine(receiveBuffer, NewLine);
						if (0 < ReplyBuffer.FinishedReplies) return true;
					}

					OnReceiving();//拡張用：受信中のループ処理を行います。
				}
			}
		}

		protected abstract bool HandleReply();

	}
}
