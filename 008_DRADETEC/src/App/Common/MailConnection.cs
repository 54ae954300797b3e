/*
 * Runs one TCP connection, optionally over SSL, with two background threads. Callers enqueue
 * commands under commandLock, and the command thread dequeues and runs each one on the shared
 * stream. Each send or receive is logged; for active commands it is also queued for the event
 * thread to raise MessageSent and MessageReceived. Callers of inactive commands block in
 * WaitForCommand instead, which raises the command's own queued events on the caller's thread and
 * rethrows its failure. Disconnect sets client to null, which both loops check to end, and the
 * command thread's final pulse on eventLock lets the event thread exit too.
 */
namespace App.Common
{
    /// <summary>
    /// MailSocket
    /// </summary>
    internal partial class MailConnection<TCommand> where TCommand : NetworkClientBase
    {
        /// <summary>
        /// Receive buffer size in bytes, given to the TcpClient in Open.
        /// </summary>
        private const int BufferSize = 10240;
        private string host;
        private int port;
        private int timeoutSeconds;
        private int idleSeconds;
        /// <summary>
        /// Starts as the socket's network stream and is replaced by an SslStream after
        /// AuthenticateSsl; each command runs on whichever stream is current when it is dequeued.
        /// </summary>
        private System.IO.Stream stream;
        /// <summary>
        /// Non-null while connected; Disconnect sets it to null, and both worker loops stop once
        /// they see that.
        /// </summary>
        private System.Net.Sockets.TcpClient client;
        private CommandQueue commands;
        private EventQueue events;
        private System.Threading.Thread commandThread;
        private System.Threading.Thread eventThread;
        private DRADETEC.Net.MessageLog log;
        /// <summary>
        /// Guards the commands queue and is pulsed on enqueue to wake CommandLoop.
        /// </summary>
        private readonly object commandLock;
        /// <summary>
        /// Guards the events queue and wakes EventLoop when a message is queued or when the command
        /// thread ends.
        /// </summary>
        private readonly object eventLock;
        /// <summary>
        /// First command sent by Open; its Line holds the server greeting.
        /// </summary>
        private readonly TCommand owner;
        /// <summary>
        /// Pulsed whenever a running command sends, receives or finishes, so WaitForCommand wakes
        /// before its 100 ms poll expires.
        /// </summary>
        private readonly object completionLock;
        private string tag;
        /// <summary>
        /// Raised from the command thread each time an idle wait of IdleSeconds passes with no
        /// queued command; the loop then keeps waiting.
        /// </summary>
        public event System.EventHandler Closed;
        private void OnClosed(System.EventArgs e)
        {
            if (Closed != null)
            {
                Closed.Invoke(this, e);
            }
        }
        internal event DRADETEC.Net.MessageReceiveHandler MessageReceived;
        private void OnMessageReceived(DRADETEC.Net.MessageArgs e)
        {
            if (MessageReceived != null)
            {
                MessageReceived.Invoke(this, e);
            }
        }
        internal event DRADETEC.Net.MessageSendHandler MessageSent;
        private void OnMessageSent(DRADETEC.Net.MessageArgs e)
        {
            if (MessageSent != null)
            {
                MessageSent.Invoke(this, e);
            }
        }
        public string Tag {
            get {
                return tag;
            }
            set {
                tag = value;
            }
        }
        /// <summary>
        /// 受信タイムアウト時間(秒単位)
        /// </summary>
        public int TimeoutSeconds {
            get {
                return timeoutSeconds;
            }
            // Seconds are converted to milliseconds, so 30 gives 30000; an open socket gets the
            // new value at once, and the value is also passed to each later command's Run.
            set {
                timeoutSeconds = value;
                if (client != null)
                {
                    client.ReceiveTimeout = timeoutSeconds * 1000;
                    client.SendTimeout = timeoutSeconds * 1000;
                }
            }
        }
        /// <summary>
        /// 送信チェック間隔(秒)
        /// </summary>
        public int IdleSeconds {
            get {
                return idleSeconds;
            }
            set {
                // Used as the wait timeout in CommandLoop, so a change takes effect at the next
                // wait.
                idleSeconds = value;
            }
        }
        /// <summary>
        /// SSLSocketならtrue
        /// </summary>
        public bool IsSecure {
            get {
                // True only after AuthenticateSsl has swapped in an SslStream, whether through
                // ConnectSecure or a later call.
                if (stream != null && stream is System.Net.Security.SslStream)
                {
                    return true;
                }
                return false;
            }
        }
        /// <summary>
        /// Only stores settings and creates the queues and locks; no socket is opened until Connect
        /// or ConnectSecure.
        /// </summary>
        public MailConnection(string host, int port, DRADETEC.Net.MessageLog log, TCommand owner)
        {
            this.host = host;
            this.port = port;
            commands = new CommandQueue();
            events = new EventQueue();
            this.log = log;
            this.owner = owner;
            commandLock = new object();
            eventLock = new object();
            completionLock = new object();
        }
        /// <summary>
        /// ソケットに接続します。
        /// </summary>
        public string Connect()
        {
            return Open(false, (System.Net.Security.RemoteCertificateValidationCallback)null);
        }
        /// <summary>
        /// ソケットに接続します。
        /// </summary>
        public string ConnectSecure(System.Net.Security.RemoteCertificateValidationCallback validationCallback)
        {
            return Open(true, validationCallback);
        }
        /// <summary>
        /// 通信を暗号化(SSL、TSL)します。
        /// </summary>
        public void AuthenticateSsl(System.Net.Security.RemoteCertificateValidationCallback validationCallback)
        {
            // Wraps the raw network stream rather than the current stream and closes it along with
            // the SslStream; AuthenticateAsClient checks the certificate against host through
            // validationCallback and throws if the handshake fails.
            System.Net.Security.SslStream sslStream = new System.Net.Security.SslStream(client.GetStream(), false, validationCallback, null);
            sslStream.AuthenticateAsClient(host);
            // Assigned only after the handshake succeeds, so a failed handshake leaves the plain
            // stream in place.
            stream = sslStream;
        }
        /// <summary>
        /// ソケット接続を切断します。
        /// </summary>
        public void Disconnect()
        {
            // A second call does nothing, because client is already null.
            if (client != null)
            {
                if (stream != null)
                {
                    stream.Close();
                }
                client.Close();
                // Clearing client stops CommandLoop once its current idle wait ends, and stops
                // EventLoop after CommandLoop's final pulse.
                client = null;
            }
        }
        /// <summary>
        /// コマンドを実行します。 
        /// </summary>
        /// <param name="command">コマンド</param>
        public void Send(TCommand command)
        {
            SendCommand(command, (MailConnection<TCommand>.CommandCallback)null);
        }
        /// <summary>
        /// コマンドを実行します。 
        /// </summary>
        /// <param name="command">コマンド</param>
        /// <param name="callback">Command更新時に呼ばれるデリゲート</param>
        public void SendCommand(TCommand command, MailConnection<TCommand>.CommandCallback callback)
        {
            System.Threading.Monitor.Enter(commandLock);
            commands.Enqueue(command);
            // Pulsing under the lock wakes CommandLoop out of its idle wait at once.
            System.Threading.Monitor.PulseAll(commandLock);
            System.Threading.Monitor.Exit(commandLock);
            // Active commands return immediately and get their events through EventLoop; all
            // others block here until the command finishes.
            if (!command.IsActive)
            {
                WaitForCommand(command, callback);
            }
        }
        /// <summary>
        /// まだ実行されていないキューイングされているコマンドを削除します。
        /// </summary>
        public void Flush()
        {
            System.Threading.Monitor.Enter(commandLock);
            // Removes only commands still queued; one already dequeued by CommandLoop keeps
            // running.
            commands.Clear();
            System.Threading.Monitor.Exit(commandLock);
            // Polls every 100 ms until the queue count reads zero.
            while (commands.Count != 0)
            {
                System.Threading.Thread.Sleep(100);
            }
        }
        private void WaitForCommand(TCommand command, MailConnection<TCommand>.CommandCallback callback)
        {
            // Keeps going while the command is unfinished, its own event queue holds items, or the
            // log has unannounced messages, so every event is raised on the caller's thread before
            // this returns.
            while (!command.IsConnected || (command.Events.Count != 0 || log.HasNewMessages))
            {
                System.Threading.Monitor.Enter(completionLock);
                // The 100 ms timeout makes this a poll even when no pulse arrives.
                System.Threading.Monitor.Wait(completionLock, 100);
                System.Threading.Monitor.Exit(completionLock);
                while (command.Events.Count != 0)
                {
                    EventQueue.QueuedEvent queued = command.Events.Dequeue();
                    switch (queued.Kind)
                    {
                        case EventQueue.QueuedEvent.EventKind.Sent:
                            OnMessageSent(queued.Args);
                            break;
                        case EventQueue.QueuedEvent.EventKind.Received:
                            OnMessageReceived(queued.Args);
                            break;
                    }
                }
                if (callback != null)
                {
                    // Called on every wakeup, not only on completion, so it can report progress.
                    callback(command);
                }
                if (log.HasNewMessages)
                {
                    log.RaiseNewMessage();
                }
                if (command.LastException != null)
                {
                    // Rethrown on the caller's thread; a send or receive that failed with an I/O
                    // or connection error arrives here as a fresh IOException.
                    throw command.LastException;
                }
            }
        }

        private void CommandLoop()
        {
            while (client != null)
            {
                System.Threading.Monitor.Enter(commandLock);
                // Waits until a command is queued or the connection is closed; a timed-out wait
                // raises Closed and waits again.
                while (commands.Count == 0 && client != null)
                {
                    if (!System.Threading.Monitor.Wait(commandLock, new System.TimeSpan(0, 0, 0, idleSeconds)))
                    {
                        OnClosed(System.EventArgs.Empty);
                    }
                }
                // An empty queue here means client became null, so the loop releases the lock and
                // exits.
                if (commands.Count == 0)
                {
                    System.Threading.Monitor.Exit(commandLock);
                    break;
                }
                // The dequeue happens while the lock is held, so Flush cannot empty the queue
                // in between.
                TCommand command = (TCommand)commands.Dequeue();
                System.Threading.Monitor.Exit(commandLock);
                // Subscribed only while this command runs, so its messages are logged and routed
                // through this connection.
                command.MessageSent += new DRADETEC.Net.MessageSendHandler(OnCommandSent);
                command.MessageReceived += new DRADETEC.Net.MessageReceiveHandler(OnCommandReceived);
                try
                {
                    command.Run(stream, timeoutSeconds);
                }
                catch (System.IO.IOException)
                {
                    // I/O and connection failures are both reported as a plain IOException,
                    // replacing what Run recorded; any other exception is kept as thrown.
                    command.LastException = new System.IO.IOException();
                }
                catch (DRADETEC.Net.ConnectionException)
                {
                    command.LastException = new System.IO.IOException();
                }
                catch (System.Exception ex)
                {
                    command.LastException = ex;
                }
                command.MessageSent -= new DRADETEC.Net.MessageSendHandler(OnCommandSent);
                command.MessageReceived -= new DRADETEC.Net.MessageReceiveHandler(OnCommandReceived);
                // Wakes a caller in WaitForCommand so it sees the finished state or LastException
                // without waiting out its poll.
                System.Threading.Monitor.Enter(completionLock);
                System.Threading.Monitor.PulseAll(completionLock);
                System.Threading.Monitor.Exit(completionLock);
            }
            // This final pulse lets EventLoop leave its untimed wait and notice that client is
            // null.
            System.Threading.Monitor.Enter(eventLock);
            System.Threading.Monitor.PulseAll(eventLock);
            System.Threading.Monitor.Exit(eventLock);
        }
        private void EventLoop()
        {
            while (client != null)
            {
                System.Threading.Monitor.Enter(eventLock);
                // This Wait has no timeout, so it relies on pulses from OnCommandSent,
                // OnCommandReceived or the end of CommandLoop.
                while (events.Count == 0)
                {
                    if (client == null)
                    {
                        break;
                    }
                    System.Threading.Monitor.Wait(eventLock);
                }
                System.Threading.Monitor.Exit(eventLock);
                // The queue is drained outside the lock, and the handlers run on this thread.
                while (events.Count != 0)
                {
                    EventQueue.QueuedEvent queued = events.Dequeue();
                    switch (queued.Kind)
                    {
                        case EventQueue.QueuedEvent.EventKind.Sent:
                            OnMessageSent(queued.Args);
                            break;
                        case EventQueue.QueuedEvent.EventKind.Received:
                            OnMessageReceived(queued.Args);
                            break;
                    }
                }
                if (log.HasNewMessages)
                {
                    log.RaiseNewMessage();
                }
            }
        }
        private void OnCommandSent(object sender, DRADETEC.Net.MessageArgs args)
        {
            TCommand command = (TCommand)sender;
            System.Threading.Monitor.Enter(eventLock);
            // Every message is logged, but only an active command's messages are queued for
            // EventLoop; for an inactive command, the caller raises them from WaitForCommand
            // instead.
            log.Add(args);
            if (command.IsActive)
            {
                events.Enqueue(new EventQueue.QueuedEvent(EventQueue.QueuedEvent.EventKind.Sent, args));
            }
            System.Threading.Monitor.PulseAll(eventLock);
            System.Threading.Monitor.Exit(eventLock);
            // Wakes WaitForCommand so the caller raises the event promptly.
            System.Threading.Monitor.Enter(completionLock);
            System.Threading.Monitor.PulseAll(completionLock);
            System.Threading.Monitor.Exit(completionLock);
        }
        private void OnCommandReceived(object sender, DRADETEC.Net.MessageArgs args)
        {
            TCommand command = (TCommand)sender;
            System.Threading.Monitor.Enter(eventLock);
            log.Add(args);
            if (command.IsActive)
            {
                events.Enqueue(new EventQueue.QueuedEvent(EventQueue.QueuedEvent.EventKind.Received, args));
            }
            System.Threading.Monitor.PulseAll(eventLock);
            System.Threading.Monitor.Exit(eventLock);
            System.Threading.Monitor.Enter(completionLock);
            System.Threading.Monitor.PulseAll(completionLock);
            System.Threading.Monitor.Exit(completionLock);
        }
        /// <summary>
        /// Invoked by WaitForCommand on the caller's thread, once per wakeup while the command is
        /// pending.
        /// </summary>
        public delegate void CommandCallback(TCommand Command);
    }
}
