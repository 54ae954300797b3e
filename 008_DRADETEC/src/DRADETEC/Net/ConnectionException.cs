using System;

namespace DRADETEC.Net
{
	/// <summary>
	/// Streamの動作が正常に完了しなかった場合、または通信路が確立出来なかった場合にスローされる例外です。
	/// </summary>
	internal class ConnectionException : Exception
	{
		/// <summary>
		/// 初期化します。
		/// </summary>
		internal ConnectionException()
		{
		}

	}
}
