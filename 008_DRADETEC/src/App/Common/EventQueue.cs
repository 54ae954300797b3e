/*
 * Keeps communication events in arrival order in a queue created by Queue.Synchronized; each
 * QueuedEvent pairs a Sent or Received kind with the message arguments, and
 * NetworkClientBase.RaiseMessage is the producer shown here.
 */
using System.Collections.Generic;

namespace App.Common
{
	/// <summary>
	/// 通信のイベントを順番に保持します。
	/// </summary>
	internal class EventQueue
	{
		/// <summary>
		/// 保持しているイベントの数を返します。
		/// </summary>
		public int Count
		{
			get
			{
				lock (queue)
				{
					return queue.Count;
				}
			}
		}

		/// <summary>
		/// イベントを追加します。
		/// </summary>
		public void Enqueue(QueuedEvent item)
		{
			queue.Enqueue(item);
		}

		/// <summary>
		/// イベントを取り出します。
		/// </summary>
		public QueuedEvent Dequeue()
		{
			// Dequeue on an empty queue throws InvalidOperationException, so callers check Count
			// first.
			return (QueuedEvent)queue.Dequeue();
		}

		private System.Collections.Queue queue = System.Collections.Queue.Synchronized(new System.Collections.Queue());

		/// <summary>
		/// 保持されるイベントです。
		/// </summary>
		public class QueuedEvent
		{
			public readonly EventKind Kind;
			public readonly DRADETEC.Net.MessageArgs Args;

			public QueuedEvent(EventKind kind, DRADETEC.Net.MessageArgs args)
			{
				Kind = kind;
				Args = args;
			}

			public enum EventKind
			{
				Sent = 0,
				Received = 1,
			}
		}
	}
}
