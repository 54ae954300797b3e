using System;
using System.Text;

using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
	// TOP / RETR (Command line & binary receive)
	internal abstract class MultiLineCommand : PopCommandBase 
	{
		private const int RECV_BUFFER_UNIT = 1024*10;
		protected readonly int maxSize;
		private readonly int asyncBufferSize;

		//----
		// event
		//----
		public event DataReceiveHandler DataReceived;
		public event EventHandler Completed;
		private void NotifyDataReceive(DataReceiveArgs e)
		{
			if (DataReceived != null)
			{
				DataReceived(this, e);
			}
		}
		private void NotifyCompleted(EventArgs e)
		{
			if (Completed != null)
			{
				Completed(this, e);
			}
		}


		//----
		// prop
		//----
		public int ByteCount
		{
			get { return this.resultLength; }
		}
		public byte[] Data
		{
			get { return this.resultBinary; }
		}
		
		//----
		// var
		//----
		private byte[] resultBinary;
		private int resultLength;
		
		//----
		// cons
		//----
		public MultiLineCommand(int blockSize, int asyncBuffer, bool error_only)
			: base(error_only, true)
		{
			this.maxSize = blockSize;
			this.asyncBufferSize = asyncBuffer;

			this.resultBinary = null;
			this.resultLength = 0;
		}


		//----
		// read data func
		//----
		protected bool ReadMultiLine() // Return: true when the whole response was read.
		{
			//==========================================
			// Create network buffers
			//==========================================
			byte[] Head = new byte[1024 * 100];		// Read buffer
			byte[] Rest = new byte[0];				// The part that remained in the read buffer

			byte[] line = new byte[RECV_BUFFER_UNIT];
			bool found = false;

			//==========================================
			// Read the response
			//==========================================
			resultLength = 0;
			int ReadSize;
			do
			{
				try
				{
					// The first phase reads until the first LF, which ends the status line.
					ReadSize = commandTransmitter.Read(Head, 0, Head.Length);
				}
				catch
				{
					return false;
				}
				if (ReadSize <= 0)
				{
					return false;
				}

				for (int i = 0; i < ReadSize; i++)
				{
					// The line buffer grows by doubling, so a status line longer than 10 KB still
					// fits.
					if (line.Length <= resultLength)
					{
						Array.Resize<byte>(ref line, line.Length * 2);
					}
					line[resultLength++] = Head[i];
					if (Head[i] == 0x0A)
					{

						string test = System.Text.Encoding.GetEncoding(50220).GetString(line, 0, resultLength);
						this.NotifyMessage(new MessageArgs(test, MessageTypes.Receive));

						// Any reply other than +OK ends the read with false. A line shorter than
						// three characters makes Substring throw.
						if (!test.Substring(0, 3).Equals("+OK"))
						{
							return false;
						}

						// リザルトの残りをrestに保存
						int len = i + 1;
						// Bytes that follow the status line in the same read belong to the body
						// and are kept in Rest.
						Rest = new byte[ReadSize - len];
						for (int j = len; j < ReadSize; j++)
						{
							Rest[j - len] = Head[j];
						}
						found = true;
						break;
					}
				}
			} while (!found);

			// The last four bytes seen; they persist across reads, so CRLF ".." split between two
			// reads is still found.
			byte[] marker = new byte[4];					//	CR	LF	.	CR
			byte[] result = new byte[asyncBufferSize * 2 + 10]; // Result buffer

			resultLength = 0;
			int stuffedDot = -1;	// Index in result of the dot kept when a doubled dot was unstuffed

			//==========================================
			// Until verification of the termination position
			//==========================================
			while (true)
			{
				//==========================================
				// Copy the rest into the result, dropping the doubled dot
				//==========================================
				for (int i = 0; i < Rest.Length; i++)
				{
					marker[0] = marker[1];
					marker[1] = marker[2];
					marker[2] = marker[3];
					marker[3] = Rest[i];

					// In the sequence CR LF '.' '.', the second dot is dropped, which undoes
					// dot-stuffing.
					if (!(marker[3] == 46 &&
						marker[2] == 46 &&
						marker[1] == 0x0A &&
						marker[0] == 0x0D))
					{
						result[resultLength] = Rest[i];

						resultLength++;
						// The buffer doubles as soon as it becomes full, so the next write always
						// has room.
						if (result.Length <= resultLength)
						{
							Array.Resize<byte>(ref result, result.Length * 2);
						}
					}
					else
					{
						stuffedDot = resultLength - 1;
					}
				}

				//==========================================
				// Check for the terminator
				//==========================================
				if ((5 <= resultLength) &&
					(result[resultLength - 1] == 0x0A) &&
					(result[resultLength - 2] == 0x0D) &&
					(result[resultLength - 3] == 46) &&
					(stuffedDot != resultLength - 3) &&
					(result[resultLength - 4] == 0x0A) &&
					(result[resultLength - 5] == 0x0D))
				{
					// Terminator found; the last CRLF of the data is kept.
					resultLength -= 3;
					break;
				}
				else if (resultLength == 3)
				{
					// Only the terminator was received: the data is empty
					resultLength = 0;
					break;
				}

				NotifyDataReceive(new DataReceiveArgs(resultLength));
				//==========================================
				// Read again and store the new data
				//==========================================
				try
				{
					ReadSize = commandTransmitter.Read(Head, 0, Head.Length);
				}
				catch
				{
					return false;
				}
				if (ReadSize <= 0)
				{
					return false;
				}

				Rest = new byte[ReadSize];
				Array.Copy(Head, Rest, ReadSize);
			}

			NotifyDataReceive(new DataReceiveArgs(resultLength));
			resultBinary = new byte[resultLength];
			for (int i = 0; i < resultLength; i++)
			{
				resultBinary[i] = result[i];
			}
			NotifyCompleted(EventArgs.Empty);
			return true;

		}


		//----
		// util: Read raw
		//----
		private byte[] ReadRaw(System.Net.Sockets.Socket s)
		{
			byte[] temp = new byte[1024 * 10];
			int len = s.Receive(temp);

			byte[] result = new byte[len];
			for (int i = 0; i < len; i++)
			{
				result[i] = temp[i];
			}
			return result;
		}
	}
}
