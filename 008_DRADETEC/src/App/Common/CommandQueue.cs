/*
 * Holds queued connection commands in first-in, first-out order inside a synchronized Queue, so
 * each single call is thread-safe.
 */
namespace App.Common
{
	/// <summary>
	/// 実行を待つコマンドを順番に保持します。
	/// </summary>
	internal class CommandQueue
	{
		private System.Collections.Queue queue = System.Collections.Queue.Synchronized(new System.Collections.Queue());

		/// <summary>
		/// 保持しているコマンドの数を返します。
		/// </summary>
		public int Count
		{
			get { return queue.Count; }
		}

		public void Enqueue(NetworkClientBase command)
		{
			queue.Enqueue(command);
		}

		public NetworkClientBase Dequeue()
		{
			// Throws InvalidOperationException when empty, so callers check Count first under
			// their own lock.
			return (NetworkClientBase)queue.Dequeue();
		}

		public void Clear()
		{
			queue.Clear();
		}
	}
}
