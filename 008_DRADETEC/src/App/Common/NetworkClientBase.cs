/*
 * Base class for the IMAP and POP command classes: a subclass implements ExecuteCommand and
 * records failure in the protected Failed flag, which IsFailed reports. Each instance owns its own
 * EventQueue, and RaiseMessage enqueues every sent message there as a Sent event before invoking
 * the send handler, so whoever polls Events sees the same messages the handler saw. The IsListen
 * constructor argument is what IsActive returns afterwards.
 */
using System;
using System.Timers;
using System.Net.Sockets;
using System.IO;
using System.Net.Security;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using DRADETEC.Net;

namespace App.Common
{
	/// <summary>
	/// ネットワーク通信の基本機能を提供します。
	/// </summary>
	internal abstract partial class NetworkClientBase
	{
		//イベント
		private MessageReceiveHandler MessageReceiveHandler;
		private MessageSendHandler MessageSendHandler;

		public delegate void ConnectionEventHandler(object sender, ConnectionEventArgs e);

		/// <summary>
		/// 接続処理のイベントで使用されるデータを保持します。
		/// </summary>
		public class ConnectionEventArgs
		{
			/// <summary>
			/// Cancel is set to false in the constructor; Complete and IsInterrupt keep the bool
			/// default of false.
			/// </summary>
			public bool Cancel;
			public bool Complete;
			public bool IsInterrupt;

			public ConnectionEventArgs()
			{
				Cancel = false;
			}
		}

		private ConnectionEventHandler whileCheckHandler;
		private EventHandler endHandler;

		protected bool Connected;

		private bool secure;
		/// <summary>
		/// Set by subclasses after a failed exchange; the shown commands only ever set it to true,
		/// never back to false, so once set it stays set for that instance.
		/// </summary>
		protected bool Failed;
		private Stream Stream;
		public readonly EventQueue Events;
		public Exception LastException;

		/// <summary>
		/// このクラスの処理が失敗した場合は true、それ以外の場合は false を返します。
		/// </summary>
		public bool IsFailed
		{
			get { return Failed; }
		}

		private int state;

		/// <summary>
		/// このクラスが送信したことを通知します。
		/// </summary>
		protected void RaiseMessage(MessageArgs e)
		{
			this.Events.Enqueue(new EventQueue.QueuedEvent(EventQueue.QueuedEvent.EventKind.Sent, e));
			if (MessageSendHandler != null) MessageSendHandler(this, e);
		}

		/// <summary>
		/// リモートホストに接続されているかどうかを判断します
		/// </summary>
		public bool IsConnected
		{
			get { return Connected; }
		}

		/// <summary>
		/// セキュアな通信路を確立しているかを判断します。
		/// </summary>
		public bool IsSecure
		{
			get { return secure; }
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		public NetworkClientBase(bool IsListen, bool IsHost)
		{
			this.IsActive = IsListen;
			this.IsHost = IsHost;
			this.Events = new EventQueue();
		}

		private bool active = false;

		private bool closing;

		/// <summary>
		/// このクラスが送受信待ちのサーバーかを取得する値を返します
		/// </summary>
		public bool IsActive
		{
			get { return active; }
			private set { active = value; }
		}

		/// <summary>
		/// ネットワーク通信処理の、データ部分の処理を行います。
		/// </summary>
		protected abstract void ExecuteCommand();
	}
}
