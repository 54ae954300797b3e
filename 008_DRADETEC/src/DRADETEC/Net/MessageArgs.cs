using System;

namespace DRADETEC.Net
{
	/// <summary>
	/// 通信のイベントで使用されるデータを保持します。
	/// </summary>
	public class MessageArgs : EventArgs
	{
		/// <summary>
		/// 通信されたメッセージを返します。（送受信パケットの生正データ）
		/// </summary>
		public readonly string Message;

		/// <summary>
		/// このメッセージが送信なのか受信なのかを判断します。
		/// </summary>
		public readonly MessageTypes Type;

		/// <summary>
		/// メッセージを送受信したときの時間を返します
		/// </summary>
		public readonly DateTime Date;

		/// <summary>
		/// データとイベント情報を保持します。
		/// </summary>
		public MessageArgs(string Message, MessageTypes Type)
		{
			this.Message = Message;
			this.Type = Type;
			this.Date = System.DateTime.Now;
		}
	}
}
