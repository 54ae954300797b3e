/*
 * Keeps every logged MessageArgs in order, with a read cursor. Add appends and sets a new-messages
 * flag. Dequeue returns the item at the cursor and advances it without removing anything, and
 * MoveFirst rewinds so the same messages can be read again. A ReaderWriterLock with an infinite
 * wait guards the list and cursor, while the flag is read and cleared outside it.
 */
namespace DRADETEC.Net
{
    public class MessageLog
    {
        private int position;
        private System.Collections.ArrayList messages;
        private bool hasNew;
        private readonly System.Threading.ReaderWriterLock lockObj;
        public event System.EventHandler MessageNew;

        protected virtual void OnMessageNew(System.EventArgs e)
        {
            if (MessageNew != null)
            {
                MessageNew.Invoke(this, e);
            }
        }
        internal bool HasNewMessages {
            get {
                return hasNew;
            }
        }
        internal MessageLog()
        {
            messages = new System.Collections.ArrayList();
            hasNew = false;
            position = 0;
            lockObj = new System.Threading.ReaderWriterLock();
        }

        public bool Eof()
        {
            try
            {
                lockObj.AcquireReaderLock(-1);
                return messages.Count <= position;
            }
            finally
            {
                lockObj.ReleaseReaderLock();
            }
        }

        public void MoveFirst()
        {
            try
            {
                lockObj.AcquireWriterLock(-1);
                position = 0;
            }
            finally
            {
                lockObj.ReleaseWriterLock();
            }
        }

        internal void Add(MessageArgs message)
        {
            try
            {
                lockObj.AcquireWriterLock(-1);
                messages.Add(message);
                hasNew = true;
            }
            finally
            {
                lockObj.ReleaseWriterLock();
            }
        }

        public MessageArgs Dequeue()
        {
            try
            {
                lockObj.AcquireWriterLock(-1);
                // With three messages and the cursor at 3, Eof is true and this returns null;
                // after MoveFirst, the first message is returned again.
                if (messages.Count <= position)
                {
                    return null;
                }
                MessageArgs message = (MessageArgs)messages[position];
                position++;
                return message;
            }
            finally
            {
                lockObj.ReleaseWriterLock();
            }
        }

        public void Clear()
        {
            try
            {
                lockObj.AcquireWriterLock(-1);
                messages.Clear();
                // Empties the list and rewinds the cursor but leaves the new-messages flag as it
                // was.
                position = 0;
            }
            finally
            {
                lockObj.ReleaseWriterLock();
            }
        }
        internal void RaiseNewMessage()
        {
            // The flag is cleared before the event is raised, so a message added by a handler sets
            // it again and is announced at the next check.
            hasNew = false;
            OnMessageNew(System.EventArgs.Empty);
        }
    }
}
