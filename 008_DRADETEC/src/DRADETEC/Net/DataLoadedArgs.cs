using System;

namespace DRADETEC.Net
{
	/// <summary>
	/// データの受信が終わったときのイベントのデータです。
	/// </summary>
	public class DataLoadedArgs : EventArgs
	{
		/// <summary>
		/// 受信に失敗した場合は true です。
		/// </summary>
		public readonly bool IsFailed;

		internal DataLoadedArgs(bool failed)
		{
			IsFailed = failed;
		}
	}
}
