/*
 * Shared base for the IMAP command classes: it forwards its receiver and host flags to
 * NetworkClientBase, gives each command an empty list of MemoryStream chunks, and defines the size
 * limits and the text encoding used by all commands.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Timers;
using System.Net.Sockets;
using System.IO;

using DRADETEC.Net;

namespace ImapCommands
{
	/// <summary>
	/// コマンドとパケットを送受信します。
	/// </summary>
	internal abstract partial class DataCommandBase : App.Common.NetworkClientBase
	{

		/// <summary>
		/// UTF8に依存しない入出力
		/// </summary>
		public static System.Text.Encoding DefaultEncoding =
			System.Text.Encoding.GetEncoding(50220);


		private DRADETEC.Net.DataReceiveHandler DataReceiveHandler;
		private DRADETEC.Net.DataForwardHandler DataForwardHandler;

		private EventHandler endHandler;

		private string seqnum;

		protected List<MemoryStream> Chunks;
		/// <summary>
		/// 200 KiB (204800 bytes) here and 500 KiB (512000 bytes) below.
		/// </summary>
		public const int MaxDataLength = 1024 * 200;
		public const int BufferSize = 1024 * 500;

		protected bool Done;
		protected Predicate<string> ResponseFilter;

		private int counter;

		/// <summary>
		/// 初期化します。
		/// </summary>
		/// <param name="IsReceiver">パケットを受信するか送信するか</param>
		public DataCommandBase(bool IsReceiver, bool IsHost)
			: base(IsReceiver, IsHost)
		{
			//リストオブジェクトを生成する
			Chunks = new List<MemoryStream>();
		}

		private class ReadBuffer
		{
			//本文
			private List<byte[]> Sequence;
			/// <summary>
			/// Each ReadBuffer allocates BufferSize bytes up front.
			/// </summary>
			private byte[] Buf = new byte[BufferSize];
			private Stream Stream;

			public ReadBuffer(Stream stream)
			{
				this.Stream = stream;
				Sequence = new List<byte[]>();
			}
		}

		/// <summary>
		/// Static, so one value is shared by every command instance in the process.
		/// </summary>
		private static int sequenceSeed = 0;

	}
}
