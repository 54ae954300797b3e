/*
 * Notifies MessageReceiveHandler subscribers of a received message, skipping the call when none
 * are attached, and declares the hook subclasses run on each read.
 */
namespace DRADETEC.Smtp.Command
{
	internal abstract partial class SmtpCommandBase
	{
		/// <summary>
		/// このクラスがSMTPで受信したことを通知します。
		/// </summary>
		protected void OnMessageReceived(DRADETEC.Net.MessageArgs e)
		{
			if (MessageReceiveHandler != null) MessageReceiveHandler(this, e);
		}

		/// <summary>
		/// 拡張用：応答が完成するまでの受信ループで、受信のたびに呼ばれます。
		/// </summary>
		protected abstract void OnReceiving();
	}
}
