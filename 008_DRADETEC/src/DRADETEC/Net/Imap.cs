/*
 * Wraps one message on an IMAP server, together with the client connection that serves it.
 * MailData_Imap holds a message's UID, size, flags and mailbox. Each of its operations (copy, flag
 * change, delete, header or body fetch) builds a CompositeCommand that first reselects the
 * message's mailbox through the client's Session and then runs the operation. That composite is
 * sent through Mailbox.Client. Fetch commands report progress and completion back to handlers
 * here, which cache the header or body bytes and raise this object's events. ImapClient connects
 * (plain, SSL or STARTTLS), logs in, reads the hierarchy separator and caches the mailbox list for
 * lookups, so Connect must succeed before most calls send anything.
 */
using System;
using System.Threading;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;

using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Authentication;

using System.Collections.Generic;

using App.Common;
using App.State;
using ImapCommands;

namespace DRADETEC.Net
{
	/// <summary>
	/// IMAPプロトコルでメール情報を保存するMailDataを提供します。
	/// </summary>
	public class MailData_Imap : IMailData
	{
		/// <summary>
		/// メールファイルを保存しているStreamを取得します。
		/// </summary>
		public Stream DataStream
		{
			get
			{
				// A new MemoryStream over the cached bytes is made on each call, so every reader
				// starts at position 0; it stays null until BodyCommand_Loaded has stored body
				// data.
				if (item_data == null) return null;
				return new MemoryStream(item_data);
			}
		}
		
		/// <summary>
		/// メールヘッダファイルを保存しているStreamを取得します。
		/// </summary>
		public Stream HeaderStream
		{
			get
			{
				// Same pattern as DataStream, over the header bytes stored by
				// HeaderCommand_Loaded.
				if (item_header == null) return null;
				return new MemoryStream(item_header);
			}
		}
		
		/// <summary>
		/// メールのUIDを取得します。
		/// </summary>
		public String UID
		{
			get{ return item_uid; }
			private set{ item_uid = value; }
		}
		
		/// <summary>
		/// 自身のフラグを取得します。
		/// </summary>
		public String[] Flags
		{
			// ToArray returns a snapshot; later flag updates refill the internal list but do not
			// change arrays already handed out.
			get{ return item_flags.ToArray(); }
		}
		
		/// <summary>
		/// IMAPメールボックスを取得します。
		/// </summary>
		public Mailbox Mailbox
		{
			get{ return item_mailbox; }
			private set{ item_mailbox = value; }
		}
		
		/// <summary>
		/// メールのサイズ(単位はバイト)を取得します。
		/// </summary>
		public int Length
		{
			get{ return item_length; }
			private set{ item_length = value; }
		}

		/// <summary>
		/// ヘッダのダウンロード済みデータのサイズ(単位はバイト)を取得します。
		/// </summary>
		public int HeaderLoadedLength
		{
			get{ return item_loaded_header_length; }
		}
		
		/// <summary>
		/// データのダウンロード済みデータのサイズ(単位はバイト)を取得します。
		/// </summary>
		public int BodyLoadedLength
		{
			get{ return item_loaded_data_length; }
		}

		/// <summary>
		/// Serializes this message's select-then-operate sequences, so two operations on the same
		/// object cannot interleave their composites.
		/// </summary>
		private readonly object lck = new object();
		
		/// <summary>
		/// IMAPメールデータクラスを初期化します。
		/// </summary>
		internal MailData_Imap(String uid, int length, List<String> flags, Mailbox mailbox)
		{
			this.UID = uid;
			this.Length = length;
			this.Mailbox = mailbox;
			
			// The caller's list is kept by reference; flag updates clear and refill it in place,
			// so the caller's list sees those changes.
			this.item_flags = flags;
		}

		/// <summary>
		/// メールを指定したメールボックスにコピーをします。
		/// </summary>
		public bool Copy(Mailbox mailbox)
		{
			// Returns false without sending anything when disconnected or when no target is given.
			// Success is judged only from the copy command's IsFailed, not from the preceding
			// select.
			if(!this.Mailbox.Client.Connected || mailbox == null) return false;

			lock(lck)
			{
				DataCommandBase select = this.Mailbox.Client.Session.SelectMailbox(this.Mailbox);
				
				ImapMailboxCommand store = new ImapMailboxCommand(this, mailbox);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{select, store});

				this.Mailbox.Client.SendCommand(compound);

				if(store.IsFailed) return false;
				return true;
			}
		}
		
		/// <summary>
		/// True only when every requested name is present by exact, case-sensitive match; an empty
		/// request gives true. Example: flags {\Seen}, HasFlag("\Seen", "\Draft") returns false at
		/// "\Draft".
		/// </summary>
		public bool HasFlag(params String[] flags)
		{
			foreach(var f in flags)
				if(!item_flags.Exists(ff => ff == f)) return false;
			
			return true;
		}

		public bool HasFlag(MailFlags flag)
		{
			// A MailFlags value with no recognised bits becomes an empty array, which
			// HasFlag(params) treats as true.
			return HasFlag(MailData_Imap.ToFlagNames(flag));
		}

		public bool AddFlag(MailFlags flag)
		{
			return AddFlag(MailData_Imap.ToFlagNames(flag));
		}

		/// <summary>
		/// On success the local list is replaced wholesale by store.ResultFlags rather than
		/// appended to, so it mirrors what the command reported back. On failure the list is left
		/// untouched.
		/// </summary>
		public bool AddFlag(params String[] flags)
		{
			if(!this.Mailbox.Client.Connected) return false;
			
			lock(lck)
			{
				DataCommandBase select = this.Mailbox.Client.Session.SelectMailbox(this.Mailbox);
				
				AddFlagsCommand store = new AddFlagsCommand(flags, this);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{select, store});

				this.Mailbox.Client.SendCommand(compound);

				if(store.IsFailed) return false;
				item_flags.Clear();
				item_flags.AddRange(store.ResultFlags);
			}
			
			return true;
		}

		public bool RemoveFlag(MailFlags flag)
		{
			return RemoveFlag(MailData_Imap.ToFlagNames(flag));
		}

		/// <summary>
		/// Mirrors AddFlag: a failed command leaves the local flags unchanged, and a successful one
		/// replaces them with the reported result.
		/// </summary>
		public bool RemoveFlag(params String[] flags)
		{
			if(!this.Mailbox.Client.Connected) return false;
			
			lock(lck)
			{
				DataCommandBase select = this.Mailbox.Client.Session.SelectMailbox(this.Mailbox);
				
				RemoveFlagsCommand store = new RemoveFlagsCommand(flags, this);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{select, store});

				this.Mailbox.Client.SendCommand(compound);

				if(store.IsFailed) return false;
				item_flags.Clear();
				item_flags.AddRange(store.ResultFlags);
			}
			
			return true;
		}
		
		/// <summary>
		/// Each set bit maps to its IMAP system flag name in a fixed order; bits outside these six
		/// are ignored. Example: Seen|Deleted gives {"\Seen", "\Deleted"}.
		/// </summary>
		internal static String[] ToFlagNames(MailFlags flag)
		{
			List<String> fs = new List<String>();
			
			if((flag & MailFlags.Seen) != 0) fs.Add(@"\Seen");
			if((flag & MailFlags.Answered) != 0) fs.Add(@"\Answered");
			if((flag & MailFlags.Flagged) != 0) fs.Add(@"\Flagged");			
			if((flag & MailFlags.Deleted) != 0) fs.Add(@"\Deleted");
			if((flag & MailFlags.Draft) != 0) fs.Add(@"\Draft");
			if((flag & MailFlags.Recent) != 0) fs.Add(@"\Recent");
			
			return fs.ToArray();
		}

		private String item_uid;
		private int item_length;
		private List<String> item_flags;
		private Mailbox item_mailbox;
		
		/// <summary>
		/// Backing delegate for BodyDataReceive; null while nobody is subscribed.
		/// </summary>
		private DataReceiveHandler item_data_ProgressChanged;
		

		/// <summary>
		/// メールデータのダウンロード中に発生します。
		/// </summary>
		public event DataReceiveHandler BodyDataReceive
		{
			// Lock-free subscribe: the current delegate is read and combined with the new one,
			// then CompareExchange stores the result only if the field still holds what was read.
			// Otherwise the loop retries, so concurrent subscriptions never overwrite each other.
			// The other three events use the same pattern.
			add
			{
				DataReceiveHandler prevHandler;
				DataReceiveHandler currHandler = this.item_data_ProgressChanged;

				do
				{
					prevHandler = currHandler;
					DataReceiveHandler newHandler = (DataReceiveHandler)Delegate.Combine(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_data_ProgressChanged, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
			// Removal uses the same compare-and-retry loop, with Delegate.Remove in place of
			// Combine.
			remove
			{
				DataReceiveHandler prevHandler;
				DataReceiveHandler currHandler = this.item_data_ProgressChanged;

				DataReceiveHandler newHandler;

				do
				{
					prevHandler = currHandler;
					newHandler = (DataReceiveHandler)Delegate.Remove(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_data_ProgressChanged, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
		}

		/// <summary> 
		/// BodyDataReceiveイベントを発生させます。 
		/// </summary> 
		protected virtual void OnBodyDataReceive(DataReceiveArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(item_data_ProgressChanged != null)
			{
				// Once item_async has been set by a progress callback, each handler is started
				// separately with BeginInvoke and may run concurrently or out of order. Before
				// that, handlers run synchronously on the raising thread.
				if(item_async){ foreach(DataReceiveHandler handler in item_data_ProgressChanged.GetInvocationList()) handler.BeginInvoke(this, e, null, null); }
				else item_data_ProgressChanged(this, e);
			}
		}
		
		private DataReceiveHandler item_header_ProgressChanged;


		
		/// <summary>
		/// メールヘッダのダウンロード中に発生します。
		/// </summary>
		public event DataReceiveHandler HeaderDataReceive
		{
			add
			{
				DataReceiveHandler prevHandler;
				DataReceiveHandler currHandler = this.item_header_ProgressChanged;

				do
				{
					prevHandler = currHandler;
					DataReceiveHandler newHandler = (DataReceiveHandler)Delegate.Combine(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_header_ProgressChanged, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
			remove
			{
				DataReceiveHandler prevHandler;
				DataReceiveHandler currHandler = this.item_header_ProgressChanged;

				DataReceiveHandler newHandler;

				do
				{
					prevHandler = currHandler;
					newHandler = (DataReceiveHandler)Delegate.Remove(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_header_ProgressChanged, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
		}

		/// <summary> 
		/// HeaderDataReceiveイベントを発生させます。 
		/// </summary> 
		protected virtual void OnHeaderDataReceive(DataReceiveArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(item_header_ProgressChanged != null)
			{
				if(item_async){ foreach(DataReceiveHandler handler in item_header_ProgressChanged.GetInvocationList()) handler.BeginInvoke(this, e, null, null); }
				else item_header_ProgressChanged(this, e);
			}
		}
		
		/// <summary>
		/// Backing event for BodyLoaded. OnBodyLoaded always starts each handler with BeginInvoke,
		/// whatever item_async says, so subscribers can still be running after ReadBody has
		/// returned.
		/// </summary>
		private event EventHandler item_data_Loaded;
		
		/// <summary>
		/// メールデータのダウンロードが完了したときに発生します。
		/// </summary>
		public event EventHandler BodyLoaded
		{
			add
			{
				EventHandler prevHandler;
				EventHandler currHandler = this.item_data_Loaded;

				do
				{
					prevHandler = currHandler;
					EventHandler newHandler = (EventHandler)Delegate.Combine(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_data_Loaded, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
			remove
			{
				EventHandler prevHandler;
				EventHandler currHandler = this.item_data_Loaded;

				EventHandler newHandler;

				do
				{
					prevHandler = currHandler;
					newHandler = (EventHandler)Delegate.Remove(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_data_Loaded, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
		}
		
		/// <summary> 
		/// BodyLoadedイベントを発生させます。 
		/// </summary> 
		protected virtual void OnBodyLoaded(EventArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(this.item_data_Loaded != null){ foreach(EventHandler handler in item_data_Loaded.GetInvocationList()) handler.BeginInvoke(this, e, null, null); }
		}
		
		/// <summary>
		/// Backing event for HeaderLoaded; OnHeaderLoaded passes a DataLoadedArgs that carries the
		/// fetch's failure flag.
		/// </summary>
		private event EventHandler item_header_Loaded;
		
		/// <summary>
		/// メールヘッダのダウンロードが完了したときに発生します。
		/// </summary>
		public event EventHandler HeaderLoaded
		{
			add
			{
				EventHandler prevHandler;
				EventHandler currHandler = this.item_header_Loaded;

				do
				{
					prevHandler = currHandler;
					EventHandler newHandler = (EventHandler)Delegate.Combine(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_header_Loaded, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
			remove
			{
				EventHandler prevHandler;
				EventHandler currHandler = this.item_header_Loaded;

				EventHandler newHandler;

				do
				{
					prevHandler = currHandler;
					newHandler = (EventHandler)Delegate.Remove(prevHandler, value);
					currHandler = System.Threading.Interlocked.CompareExchange(ref item_header_Loaded, newHandler, prevHandler);
				}
				while((object)currHandler != (object)prevHandler);
			}
		}

		/// <summary> 
		/// HeaderLoadedイベントを発生させます。 
		/// </summary> 
		protected virtual void OnHeaderLoaded(DataLoadedArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(item_header_Loaded != null){ foreach(EventHandler handler in item_header_Loaded.GetInvocationList()) handler.BeginInvoke(this, e, null, null); }
		}

		/// <summary>
		/// These hold the latest ReadLength reported by the fetch commands and are what
		/// HeaderLoadedLength and BodyLoadedLength expose.
		/// </summary>
		private int item_loaded_data_length;
		private int item_loaded_header_length;
		private byte[] item_data;
		private byte[] item_header;
		/// <summary>
		/// Set by the first progress callback and never reset, so every later progress event on
		/// this object is raised asynchronously.
		/// </summary>
		private bool item_async;

		/// <summary>
		/// Records the command's reported length and re-raises it in a new DataReceiveArgs, so
		/// subscribers see this message rather than the command as the sender.
		/// </summary>
		private void BodyCommand_DataReceive(object sender, DataReceiveArgs e)
		{
			this.item_loaded_data_length = e.ReadLength;
			this.item_async = true;

			this.OnBodyDataReceive(new DataReceiveArgs(this.item_loaded_data_length));
		}

		/// <summary>
		/// Detaches both handlers from the finished command so it keeps no reference back to this
		/// object. It then caches BodyData and signals completion with the command's failure flag.
		/// ReadBody's return value reads item_data, so it reflects whatever this handler had stored
		/// by then.
		/// </summary>
		private void BodyCommand_Loaded(object sender, EventArgs e)
		{
			ImapBodyCommand ev = (ImapBodyCommand)sender;

			ev.DataReceive -= new DataReceiveHandler(BodyCommand_DataReceive);
			ev.Loaded -= new EventHandler(BodyCommand_Loaded);

			this.item_data = ev.BodyData;
			this.OnBodyLoaded(new DataLoadedArgs(ev.IsFailed));
		}

		private void HeaderCommand_DataReceive(object sender, DataReceiveArgs e)
		{
			this.item_loaded_header_length = e.ReadLength;
			this.item_async = true;

			this.OnHeaderDataReceive(new DataReceiveArgs(this.item_loaded_header_length));
		}
		
		/// <summary>
		/// Header counterpart of BodyCommand_Loaded: unsubscribes, caches HeaderData, then raises
		/// HeaderLoaded with the failure flag.
		/// </summary>
		private void HeaderCommand_Loaded(object sender, EventArgs e)
		{
			ImapHeaderCommand ev = (ImapHeaderCommand)sender;

			ev.DataReceive -= new DataReceiveHandler(HeaderCommand_DataReceive);
			ev.Loaded -= new EventHandler(HeaderCommand_Loaded);

			this.item_header = ev.HeaderData;
			this.OnHeaderLoaded(new DataLoadedArgs(ev.IsFailed));
		}
		
		/// <summary>
		/// メールをサーバ上から削除します。
		/// </summary>
		public bool Delete()
		{
			// Deletion here only adds the \Deleted flag through AddFlagsCommand; no expunge is
			// sent by this method.
			if(!this.Mailbox.Client.Connected) return false;
			
			lock(lck)
			{
				DataCommandBase select = this.Mailbox.Client.Session.SelectMailbox(this.Mailbox);
				
				AddFlagsCommand store = new AddFlagsCommand(new String[]{@"\Deleted"}, this);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{select, store});

				this.Mailbox.Client.SendCommand(compound);

				if(store.IsFailed) return false;
				item_flags.Clear();
				item_flags.AddRange(store.ResultFlags);
			}
			
			return true;
		}
		
		/// <summary>
		/// メールをサーバ上から非同期で削除します。
		/// </summary>
		public bool DeleteAnsync()
		{
			// The composite is built with true as its first argument, unlike Delete. The local
			// flags are refreshed in store's MethodAfterExec callback rather than after
			// SendCommand. A true result only means the command was handed to the client, not that
			// the flag was set.
			if(!this.Mailbox.Client.Connected) return false;

			lock(lck)
			{
				DataCommandBase select = this.Mailbox.Client.Session.SelectMailbox(this.Mailbox);

				AddFlagsCommand store = new AddFlagsCommand(new String[]{@"\Deleted"}, this);
				CompositeCommand compound = new CompositeCommand(true, false, new DataCommandBase[]{select, store});
	
				store.MethodAfterExec += delegate(object sender, EventArgs e)
				{
					if(!store.IsFailed)
					{
						item_flags.Clear();
						item_flags.AddRange(store.ResultFlags);
					}
				};

				this.Mailbox.Client.SendCommand(compound);
			}
			
			return true;
		}

		/// <summary>
		/// メールヘッダをIMAPサーバから受信します。
		/// </summary>
		public bool ReadHeader()
		{
			// Handlers are attached before sending so progress and Loaded callbacks reach this
			// object. The result is true only if the composite did not fail and header bytes were
			// cached.
			if(!this.Mailbox.Client.Connected) return false;

			lock(lck)
			{
				ImapHeaderCommand fetch = new ImapHeaderCommand(this);
				fetch.DataReceive += new DataReceiveHandler(HeaderCommand_DataReceive);
				fetch.Loaded += new EventHandler(HeaderCommand_Loaded);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{this.Mailbox.Client.Session.SelectMailbox(this.Mailbox), fetch});

				this.Mailbox.Client.SendCommand(compound);
				return !compound.IsFailed && item_header != null;
			}
		}

		/// <summary>
		/// メール全体をIMAPサーバから受信します。
		/// </summary>
		public bool ReadBody()
		{
			// Same flow as ReadHeader with ImapBodyCommand; the result depends on item_data having
			// been stored by BodyCommand_Loaded.
			if(!this.Mailbox.Client.Connected) return false;

			lock(lck)
			{
				ImapBodyCommand fetch = new ImapBodyCommand(this);
				fetch.DataReceive += new DataReceiveHandler(BodyCommand_DataReceive);
				fetch.Loaded += new EventHandler(BodyCommand_Loaded);
				CompositeCommand compound = new CompositeCommand(false, false, new DataCommandBase[]{this.Mailbox.Client.Session.SelectMailbox(this.Mailbox), fetch});

				this.Mailbox.Client.SendCommand(compound);
				return !compound.IsFailed && item_data != null;
			}
		}

		/// <summary>
		/// These four callbacks set IsInterrupt on the connection event whenever the corresponding
		/// cached bytes already exist.
		/// </summary>
		private void store_exec(Object sender, NetworkClientBase.ConnectionEventArgs e)
		{
			if(item_data != null) e.IsInterrupt = true;
		}

		private void fetch_b_exec(Object sender, NetworkClientBase.ConnectionEventArgs e)
		{
			if(item_data != null) e.IsInterrupt = true;
		}

		private void fetch_h_exec(Object sender, NetworkClientBase.ConnectionEventArgs e)
		{
			if(item_header != null) e.IsInterrupt = true;
		}

		private void copy_exec(Object sender, NetworkClientBase.ConnectionEventArgs e)
		{
			if(item_data != null) e.IsInterrupt = true;
		}
	}
	
	/// <summary>
	/// RFC3501(IMAP)プロトコルをかんたんに利用するためのクライアントクラスです。
	/// </summary>
	public partial class ImapClient : IReceiveClient, IClient
	{
		/// <summary>
		/// バイト配列を受信したときに発生します。
		/// </summary>
		public event MessageReceiveHandler MessageReceive;
		
		/// <summary>
		/// Raised synchronously on whichever thread the connection raised MessageReceived on;
		/// MessageSend behaves the same way.
		/// </summary>
		protected virtual void OnMessageReceive(MessageArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(this.MessageReceive != null) this.MessageReceive(this, e);
		}

		/// <summary>
		/// バイト配列を送信したときに発生します。
		/// </summary>
		public event MessageSendHandler MessageSend;
		
		protected virtual void OnMessageSend(MessageArgs e)
		{
			// イベント・ハンドラが登録されたら、呼び出す 
			if(this.MessageSend != null) this.MessageSend(this, e);
		}

		/// <summary>
		/// サーバの証明書の確認のときに発生します。
		/// </summary>
		public event CertificateValidationHandler CertificateValidation;
		
		/// <summary>
		/// Handlers veto the certificate by setting Cancel on the args, which
		/// item_connection_CertificateValidation turns into its result.
		/// </summary>
		protected virtual void OnCertificateValidation(CertificateValidationArgs e)
		{
			if(this.CertificateValidation != null) this.CertificateValidation(this, e);
		}

		/// <summary>
		/// IMAPプロトコルでのタイムアウト間隔の秒数を設定・取得します。
		/// </summary>
		public int TimeOutInterval
		{
			get{ return item_timeout; }
			set
			{
				// Applied to a live connection at once; otherwise Setup copies the value when it
				// creates the connection.
				item_timeout = value;
				if(item_connection != null) item_connection.TimeoutSeconds = item_timeout;
			}
		}
		
		/// <summary>
		/// サーバに通信がないときに自動的に送信するキープアライブコマンドの間隔を秒数で設定・取得します。
		/// </summary>
		public int KeepAliveInterval
		{
			get{ return item_keepalive; }
			set
			{
				item_keepalive = value;
				// Same forwarding as TimeOutInterval, here for the connection's idle period.
				if(item_connection != null) item_connection.IdleSeconds = item_keepalive;
			}
		}
		
		/// <summary>
		/// 自動キープアライブコマンドを送信するかの真偽値を設定・取得します。
		/// </summary>
		public bool KeepAlive
		{
			// Only gates the NOOP sent from KeepAliveTimeout_Event; the interval itself is
			// governed by KeepAliveInterval.
			get{ return item_isKeepAlive; }
			set{ item_isKeepAlive = value; }
		}
		
		/// <summary>
		/// サーバと接続しているかの真偽値を取得します。
		/// </summary>
		public bool Connected
		{
			get{ return item_isConnected; }
		}
		
		/// <summary>
		/// 受信したメールやエラーなどのログを取得します。
		/// </summary>
		public MessageLog MessageLog
		{
			get{ return item_messageLog; }
		}

		/// <summary>
		/// MailData_Imap uses this to build the select step that starts each of its composites.
		/// </summary>
		internal ConnectionContext Session
		{
			get{ return item_commandManager; }
			private set{ item_commandManager = value; }
		}
		
		/// <summary>
		/// 認証方法のオプションを設定・取得します。
		/// </summary>
		public AuthenticationProtocols AuthenticationProtocol
		{
			get{
				return item_authProtocol;
			}
			set{
				item_authProtocol = value;}
		}
		
		/// <summary>
		/// 通信が暗号化されているかの真偽値を取得します。
		/// </summary>
		public bool IsEncrypted
		{
			get{
				// False whenever no connection object exists, including before Connect and after
				// logout.
				if(item_connection != null && item_connection.IsSecure)
					return true;
				else
					return false;
			}
		}
		
		public String HostName
		{
			get{ return item_hostname; }	
		}

		public Mailbox DefaultMailbox
		{
			get
			{
				// Lazily looks for a top-level mailbox whose EncodeName is exactly "INBOX".
				// GetMailBox returns only top-level entries, and a failed search leaves the field
				// null, so the lookup repeats on the next read.
				if(item_defaultMailbox == null)
					item_defaultMailbox = Array.Find(this.GetMailBox(), m => m.EncodeName == "INBOX");
				
				return item_defaultMailbox;
			}
			set
			{
				// Any value, null included, is accepted while none is set. After that, only a
				// non-null mailbox whose Client matches the current one replaces it, so null
				// cannot clear it.
				if(item_defaultMailbox == null || (value != null && item_defaultMailbox.Client == value.Client))
					item_defaultMailbox = value;
			}
		}
		
		/// <summary>
		/// IpAddressとポート番号を指定してクライアントをセットアップします。
		/// </summary>
		public ImapClient(IImapLogon ImapLogon, IPAddress Address, int Port)
			: this(ImapLogon, Address.ToString(), Port)
		{}

		/// <summary>
		/// ホスト名とポート番号を指定してクライアントをセットアップします。
		/// </summary>
		public ImapClient(IImapLogon ImapLogon, String HostName, int Port)
		{
			item_imapLogon = ImapLogon;
			item_hostname = HostName;
			item_port = Port;

			//パラメータの初期化
			item_timeout = 20;
			item_keepalive = 30;
			item_isKeepAlive = false;
			item_isConnected = false;
			item_authProtocol = AuthenticationProtocols.None;

			item_messageLog = new MessageLog();

			this.Session = new ConnectionContext();
			item_lookupMailboxs = new MailboxPool();

			// The readonly lock is assigned here because its field declaration has no initializer.
			lck = new object();
		}

		/// <summary>
		/// IMAP接続をセットアップします。
		/// </summary>
		bool Setup(out String greeting)
		{
			greeting = String.Empty;
			// Refuses while connected or while a connection object still exists. Each failure path
			// below calls ReleaseConnection, so a later Setup can create a fresh one.
			if(item_isConnected || item_connection != null) return false;
			
			item_isConnected = false;
			
			// The connection sends GreetingCommand first; Connect and ConnectSecure return the
			// greeting text, which Connect later hands to LoginCommand.
			item_connection = new MailConnection<DataCommandBase>(item_hostname, item_port, item_messageLog, new GreetingCommand());
			
			//通信パラメータの初期化
			item_connection.Tag = "ＩＭＡＰプロトコル通信スレッド";
			item_connection.TimeoutSeconds = item_timeout;
			item_connection.IdleSeconds = item_keepalive;
			
			//イベントハンドラの登録
			item_connection.MessageSent += new MessageSendHandler(MessageSend_Event);
			item_connection.MessageReceived += new MessageReceiveHandler(MessageReceive_Event);
			// The connection's Closed event drives the keep-alive NOOP in KeepAliveTimeout_Event.
			item_connection.Closed += new EventHandler(KeepAliveTimeout_Event);

			//接続および暗号化
			try{
				// SSL negotiates TLS from the start. TLS requires STARTTLS after CAPABILITY.
				// TryTLS uses STARTTLS only when CheckStartTlsAvailability returns 0 for that
				// command.
				if(this.AuthenticationProtocol == AuthenticationProtocols.SSL)
				{
					greeting = item_connection.ConnectSecure(new RemoteCertificateValidationCallback(item_connection_CertificateValidation));
				}
				else
				{
					greeting = item_connection.Connect();
				}
			}catch(AuthenticationException){
				ReleaseConnection();
				return false;
			}catch(Exception e){
				throw e;
			}

			//CAPABILITYコマンドの確認
			CapabilityCommand cc = new CapabilityCommand();
			// CAPABILITY must run before the STARTTLS decision because its result feeds
			// CheckStartTlsAvailability.
			item_connection.Send(cc);
			if(cc.IsFailed)
			{
				item_isConnected = false;
				ReleaseConnection();
				return false;
			}
			
			//TLSに対応しているかの確認
			StartTlsCommand st = new StartTlsCommand();
			
			if(this.AuthenticationProtocol == AuthenticationProtocols.TLS
			   || (this.AuthenticationProtocol == AuthenticationProtocols.TryTLS
			       && (int)cc.CheckStartTlsAvailability(st) == 0))
			{
				item_connection.Send(st);
				// If STARTTLS is refused, the connection object is released without being
				// marked connected.
				if(st.IsFailed){ ReleaseConnection(); return false; }
				
				try{
					item_connection.AuthenticateSsl(new RemoteCertificateValidationCallback(item_connection_CertificateValidation));
				}catch(AuthenticationException){
					ReleaseConnection();
					return false;
				}
			}

			// Connected is set here, before any login; Connect performs the login next and clears
			// this flag if it fails.
			item_isConnected = true;
			return true;
		}
		
		/// <summary>
		/// IMAP接続を開始します。
		/// </summary>
		public bool Connect()
		{
			lock(lck)
			{
				String Greeting = "";
				
				// The lookup pool is reset before connecting and again after the separator probe,
				// so later listings start from an empty pool.
				item_lookupMailboxs = new MailboxPool();

				bool result = this.Setup(out Greeting);
				if(!result) return false;

				item_imapLogon.Initialize();
				LoginCommand command = new LoginCommand(item_imapLogon, Greeting);
				DataCommandBase loginCommand = command;
				
				// Only the login command is in this list. The loop stops at the first failure,
				// clearing the connected state and releasing the connection.
				DataCommandBase[] commands = new DataCommandBase[]{
					loginCommand
				};
				
				foreach(DataCommandBase sc in commands)
				{
					item_connection.Send(sc);

					if(sc.IsFailed)
					{
						item_isConnected = false;
						ReleaseConnection();
						return false;
					}
				}

				ListCommand LIST = new ListCommand(true);
				item_connection.Send(LIST);
				
				// The first line returned by ListCommand(true) is parsed only to learn the
				// hierarchy delimiter stored in Separator.
				Mailbox mb = Mailbox.CreateMailbox(LIST.ListLines[0], item_lookupMailboxs);
				this.Separator = mb.Delimiter;

				item_lookupMailboxs = new MailboxPool();
				return true;
			}
		}
		
		/// <summary>
		/// IMAP接続を終了します。
		/// </summary>
		public void Close()
		{
			lock(lck)
			{
				if(item_isConnected)
				{
					CloseCommand CLOSE = new CloseCommand();
					LogoutCommand logout = new LogoutCommand(item_imapLogon, false);

					logout.MethodAfterExec += new EventHandler(logout_MethodAfterExec);

					// Flush runs before CLOSE and LOGOUT. The socket is torn down afterwards in
					// logout_MethodAfterExec, which also nulls item_connection so a later Setup
					// can start over.
					item_connection.Flush();
					item_connection.Send(CLOSE);
					item_connection.Send(logout);

					item_isConnected = false;
				}
			}
		}
		
		/// <summary>
		/// IMAP接続を非同期で終了します。
		/// </summary>
		public void CloseAnsync()
		{
			lock(lck)
			{
				if(item_isConnected)
				{
					CloseCommand CLOSE = new CloseCommand();
					// Same sequence as Close, but without Flush and with true as the
					// LogoutCommand's second argument. item_isConnected is cleared right away,
					// whenever the logout itself runs.
					LogoutCommand logout = new LogoutCommand(item_imapLogon, true);

					logout.MethodAfterExec += new EventHandler(logout_MethodAfterExec);

					item_connection.Send(CLOSE);
					item_connection.Send(logout);

					item_isConnected = false;
				}
			}
		}
		
		public char Separator
		{
			get{ return item_separator; }
			private set{ item_separator = value; }
		}
		
		internal void RenameChildMailboxes(Mailbox old, String name)
		{
			if(item_allMailboxs == null) return;

			// The prefix includes the separator, so only descendants are rewritten, not the old
			// mailbox itself. Example: old "A", separator '/', name "B": "A/x/y".Substring(1) is
			// "/x/y", giving "B/x/y".
			String str = old.EncodeName + Separator.ToString();

			foreach(Mailbox item in item_allMailboxs)
			{
				if(item.EncodeName.StartsWith(str))
					item.EncodeName = name + item.EncodeName.Substring(old.EncodeName.Length);
			}
		}
		
		internal void LoadMailboxes()
		{
			lock(lck)
			{
				// Lists only when connected and nothing is cached. Unparsable lines (null from
				// CreateMailbox) are dropped. Sorting by FullName length puts parents such as "A"
				// before "A/B"; order among equal lengths is not fixed.
				if(item_isConnected && item_allMailboxs == null)
				{
					ListCommand LIST = new ListCommand(false);
					item_connection.Send(LIST);

					item_allMailboxs = Array.FindAll(Array.ConvertAll(
						LIST.ListLines,
						p => Mailbox.CreateMailbox(p, item_lookupMailboxs)), x => x != null);
					Array.ForEach(item_allMailboxs, m => SetupMailbox(m));
					Array.Sort(item_allMailboxs, (lhs, rhs) => lhs.FullName.Length.CompareTo(rhs.FullName.Length));
				}
			}
		}

		internal bool MailboxExists(Mailbox mailbox)
		{
			lock(lck)
			{
				// Reports true while disconnected, because nothing can be checked. Otherwise it
				// runs a fresh folder listing and compares EncodeName, bypassing the cached list.
				if(!item_isConnected) return true;

				ListFoldersCommand LIST = new ListFoldersCommand();

				item_connection.Send(LIST);

				String[] names = LIST.Folders;
				Mailbox[] mailboxs = Array.ConvertAll(names, s => Mailbox.CreateMailbox(s, null));

				return Array.Exists(mailboxs, m => m != null && m.EncodeName == mailbox.EncodeName);
			}
		}

		internal Mailbox[] GetChildMailboxes(Mailbox mailbox)
		{
			// Loads the cache on demand and returns an empty array if it still cannot load. A null
			// parent gives an empty prefix, which yields the top-level names.
			if(item_allMailboxs == null)
			{
				this.LoadMailboxes();
				if(item_allMailboxs == null) return new Mailbox[0];
			}

			String pname;
			if(mailbox == null) pname = String.Empty;
			else pname = mailbox.EncodeName + Separator;

			List<Mailbox> namelist = new List<Mailbox>();
			foreach(Mailbox item in item_allMailboxs)
			{
				// Keeps direct children only. Example: separator '/', parent "A": "A/B" is kept,
				// while "A/B/C" is skipped because the remainder "B/C" contains '/'. "AB" and "A"
				// itself fail the "A/" prefix test.
				if(item.EncodeName.StartsWith(pname) && item.EncodeName != pname)
					if(!item.EncodeName.Substring(pname.Length).Contains(Separator.ToString()))
						namelist.Add(item);
			}

			return namelist.ToArray();
		}

		/// <summary>
		/// サーバ上にあるメールボックスの一覧を取得します。
		/// </summary>
		public Mailbox[] GetMailBox()
		{
			return this.GetChildMailboxes(null);
		}
		
		/// <summary>
		/// メールボックスを指定した名前で検索します。
		/// </summary>
		public Mailbox FindMailbox(String name)
		{
			// Matches on FullName, not EncodeName, and returns null when nothing matches.
			if(item_allMailboxs == null) GetMailBox();
			Mailbox mailbox = Array.Find(
				item_allMailboxs, 
				m => m.FullName == name);

			return mailbox;
		}
		
		/// <summary>
		/// メールボックスを作成します。
		/// </summary>
		public bool CreateMailbox(String name)
		{
			lock(lck)
			{
				if(!item_isConnected) return false;

				// The name is sent in modified UTF-7. On success the cache is cleared, so the next
				// lookup re-lists and includes the new mailbox.
				CreateMailboxCommand create = new CreateMailboxCommand(Mailbox.EncodeModifiedUtf7(name));
					
				item_connection.Send(create);
				if(create.IsSecure || create.IsFailed) return false;
				item_allMailboxs = null;
				
				return true;
			}
		}

		/// <summary>
		/// キャッシュしているメールボックスの一覧情報を最新のものに更新します。
		/// </summary>
		public void Refresh()
		{
			// Only drops the mailbox cache; an already chosen DefaultMailbox is kept.
			item_allMailboxs = null;
		}

		internal void SendCommandWithCallback(DataCommandBase command, MailConnection<DataCommandBase>.CommandCallback intervale)
		{
			lock(lck)
			{
				// When disconnected the command is not sent at all.
				if(item_isConnected) item_connection.SendCommand(command, intervale);
			}
		}

		internal void SendCommand(DataCommandBase command)
		{
			this.SendCommandWithCallback(command, null);
		}

		/// <summary>
		/// メールデータの一覧を取得します。
		/// </summary>
		public IMailData[] GetMailList()
		{
			// Null when no default mailbox can be found, for example when the server lists no
			// "INBOX" at the top level.
			if(this.DefaultMailbox == null) return null;

			return item_defaultMailbox.MailDatas;
		}
		
		private void MessageSend_Event(object sender, MessageArgs e)
		{
			this.OnMessageSend(e);
		}
		
		private void MessageReceive_Event(object sender, MessageArgs e)
		{
			this.OnMessageReceive(e);
		}

		private void KeepAliveTimeout_Event(object sender, EventArgs e)
		{
			// Runs on the connection's Closed event and sends a NOOP only when keep-alive is
			// enabled and the client is still marked connected.
			if(item_isKeepAlive && item_isConnected)
			{
				NoopCommand command = new NoopCommand();
				item_connection.Send(command);
			}
		}

		void logout_MethodAfterExec(object sender, EventArgs e)
		{
			// The handler detaches itself from the logout command, disconnects, unhooks the
			// keep-alive handler and drops the connection reference.
			DataCommandBase logoutCommand = (DataCommandBase)sender;
			logoutCommand.MethodAfterExec -= new EventHandler(logout_MethodAfterExec);

			item_connection.Disconnect();
			item_connection.Closed -= new EventHandler(KeepAliveTimeout_Event);
			
			item_connection = null;
		}
		
		private void ReleaseConnection()
		{
			// Expects item_connection to be non-null; every caller here reaches it only after a
			// connection was created in Setup.
			item_connection.Disconnect();
			item_connection.Closed -= new EventHandler(KeepAliveTimeout_Event);
			item_connection = null;
		}
		
		private bool item_connection_CertificateValidation(
			object sender, 
			X509Certificate certificate,
			X509Chain chain,
			SslPolicyErrors sslPolicyErrors)
		{
			// Certificates without policy errors are accepted without asking; otherwise
			// subscribers decide, and with none the certificate is rejected.
			if(sslPolicyErrors == SslPolicyErrors.None) return true;
			
			// Subscribers can inspect the certificate, chain and policy errors; the certificate is
			// accepted unless one of them sets Cancel.
			CertificateValidationArgs ev = new CertificateValidationArgs(certificate, chain, sslPolicyErrors);
			this.OnCertificateValidation(ev);
			
			return !ev.Cancel;
		}
		
		
		private IImapLogon item_imapLogon;
		
		private String item_hostname;
		private int item_port;
		
		private int item_timeout;
		/// <summary>
		/// Null before Setup and after ReleaseConnection or logout; most operations check
		/// item_isConnected rather than this reference.
		/// </summary>
		private MailConnection<DataCommandBase> item_connection;

		private int item_keepalive;

		private bool item_isKeepAlive;
		private bool item_isConnected;

		private MessageLog item_messageLog;
		
		private readonly object lck;

		private AuthenticationProtocols item_authProtocol;

		/// <summary>
		/// Pool handed to Mailbox.CreateMailbox during listings; Connect replaces it on every
		/// connection.
		/// </summary>
		private MailboxPool item_lookupMailboxs;
		private Mailbox item_defaultMailbox;
		/// <summary>
		/// Cached mailbox list, sorted by name length; null means it is not loaded, and
		/// CreateMailbox or Refresh reset it to null.
		/// </summary>
		private Mailbox[] item_allMailboxs;

		private ConnectionContext item_commandManager;
		
		/// <summary>
		/// Holds '\0' until Connect reads the delimiter from the first LIST line.
		/// </summary>
		private char item_separator;
	}
}
