using System;

namespace DRADETEC.Net
{
	/// <summary>
	/// 複数で読み込んだ時のデータ受信の進捗状況を格納します。
	/// </summary>
	public class DataReceiveArgs : EventArgs
	{
		/// <summary>
		/// 読み込んだサイズを取得します。
		/// </summary>
		public readonly int ReadLength;

		/// <summary>
		/// 複数で読み込んだ時のデータ受信の進捗状況を格納します。
		/// </summary>
		public DataReceiveArgs(int ReadLength)
		{
			this.ReadLength = ReadLength;
		}
	}

	/// <summary>
	/// 複数で読み込んだ時のデータ受信の進捗状況を格納します。
	/// </summary>
	public class DataForwardArgs : EventArgs
	{
		/// <summary>
		/// 読み込んだサイズを取得します。
		/// </summary>
		public readonly int DataLength;

		/// <summary>
		/// 登録されているデータの合計サイズを取得します。
		/// </summary>
		public readonly int TotalLength;

		/// <summary>
		/// 複数で読み込んだ時のデータ受信の進捗状況を格納します。
		/// </summary>
		internal DataForwardArgs(int DataLength, int TotalLength)
		{
			this.DataLength = DataLength;
			this.TotalLength = TotalLength;
		}
	}
}
