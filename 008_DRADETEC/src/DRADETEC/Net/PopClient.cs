/*
 * Manages one POP3 session. Connect opens the connection, either plain, with SSL from the start,
 * or upgraded by STLS, according to AuthenticationProtocol. It then logs on through the supplied
 * IPopLogon, sends LIST and UIDL, and turns the two replies into MailData objects that keep a
 * reference back to this client. Those objects send their own TOP, RETR and DELE commands through
 * the internal Session property, while ResetDelete and Close act on the session as a whole. Close
 * sends QUIT; when QUIT's End event fires, the connection is disconnected and cleared so Connect
 * can run again. Connect and Close lock the same object.
 */
using System;
using System.Collections;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using App.Common;
using Processing;
using DRADETEC.Pop.Command;

namespace DRADETEC.Net
{
    /// <summary>
    /// POPCLIENTによる接続処理を担当
    /// </summary>
    public class PopClient : IReceiveClient, IClient
    {
        /// <summary>
        /// POP受信メッセージが発生したイベント
        /// </summary>
        public event MessageReceiveHandler MessageReceive;
        /// <summary>
        /// MessageReceiveイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnMessageReceive(MessageArgs e)
        {
            if (this.MessageReceive != null) {
                // Handlers run synchronously on whatever thread raised the connection's event.
                this.MessageReceive(this, e);
            }
        }
        /// <summary>
        /// POPメッセージ送信が発生したイベント
        /// </summary>
        public event MessageSendHandler MessageSend;
        /// <summary>
        /// MessageSendイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnMessageSend(MessageArgs e)
        {
            if (this.MessageSend != null) {
                this.MessageSend(this, e);
            }
        }
        /// <summary>
        /// 証明書を検証する際に発生するイベント
        /// </summary>
        public event CertificateValidationHandler CertificateValidation;
        /// <summary>
        /// CertificateValidationイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnCertificateValidation(CertificateValidationArgs e)
        {
            if (this.CertificateValidation != null) {
                this.CertificateValidation(this, e);
            }
        }

        //POPログオンインターフェイス
        private IPopLogon _PopLogon;
        //POPサーバのIPアドレスまたはホスト名
        private string _HostName;
        //POPサーバのポート番号
        private int _Port;
        //ＰＯＰ３コネクション
        private MailConnection<PopCommandBase> _PopConnection;
        //接続フラグ
        private bool _Connected;
        //POPメールデータリスト
        private ArrayList _MailDataList;
        //タイムアウトの秒数
        private int _TimeOutInterval;
        //キープアライブの秒数
        private int _KeepAliveInterval;
        /// <summary>
        /// Off by default. popConnection_Close sends NOOP only when this flag and _Connected are
        /// both true.
        /// </summary>
        private bool _KeepAlive;
        /// <summary>
        /// Created in the constructor, handed to the connection in Create, and exposed through
        /// MessageLog.
        /// </summary>
        private MessageLog _MessageLog;
        //オブジェクトのロック用
        private readonly object _SyncRoot;
        //認証プロトコル
        private AuthenticationProtocols _AuthenticationProtocol;

        /// <summary>
        /// ＰＯＰの対応メールデータ配列を返す
        /// </summary>
        /// <returns></returns>
        public MailData[] MailDatas
        {
            get
            {
                if (this._MailDataList == null) {
                    return null;
                } else {
                    // Returns a new array of the same MailData objects on every call. It is null
                    // until Connect has parsed a LIST reply.
                    return (MailData[])this._MailDataList.ToArray(typeof(MailData));
                }
            }
        }
        /// <summary>
        /// コマンド送受信タイムアウト
        /// </summary>
        public int TimeOutInterval
        {
            get
            {
                return this._TimeOutInterval;
            }
            set
            {
                this._TimeOutInterval = value;
                // Also applied to the live connection if one exists; otherwise Create applies it
                // when it builds the connection.
                if (this._PopConnection != null) {
                    this._PopConnection.TimeoutSeconds = this._TimeOutInterval;
                }
            }
        }
        /// <summary>
        /// キープアライブ時のタイムアウト
        /// </summary>
        public int KeepAliveInterval
        {
            get
            {
                return this._KeepAliveInterval;
            }
            set
            {
                this._KeepAliveInterval = value;
                // Same pattern as TimeOutInterval, feeding the connection's IdleSeconds.
                if (this._PopConnection != null) {
                    this._PopConnection.IdleSeconds = this._KeepAliveInterval;
                }
            }
        }
        /// <summary>
        /// キープアライブ通信を行うかどうか
        /// </summary>
        public bool KeepAlive
        {
            get
            {
                return this._KeepAlive;
            }
            set
            {
                this._KeepAlive = value;
            }
        }
        /// <summary>
        /// 接続フラグ
        /// </summary>
        public bool Connected
        {
            get
            {
                return this._Connected;
            }
        }
        /// <summary>
        /// ログ
        /// </summary>
        public MessageLog MessageLog
        {
            get
            {
                return _MessageLog;
            }
        }
        /// <summary>
        /// Connectionを取得する
        /// </summary>
        internal MailConnection<PopCommandBase> Session
        {
            get
            {
                return _PopConnection;
            }
        }
        /// <summary>
        /// 認証プロトコルを設定する
        /// </summary>
        public AuthenticationProtocols AuthenticationProtocol
        {
            get
            {
                return this._AuthenticationProtocol;
            }
            set
            {
                this._AuthenticationProtocol = value;
            }
        }
        /// <summary>
        /// ＳＳＬ接続が確立した状態かどうか
        /// </summary>
        public bool IsEncrypted
        {
            get
            {
                // False when no connection object exists, for example before Connect or after
                // Close has completed.
                if (this._PopConnection != null && this._PopConnection.IsSecure) {
                    return true;
                } else {
                    return false;
                }
            }
        }
        /// <summary>
        /// POPサーバのホスト名を返す
        /// </summary>
        public string HostName
        {
            get
            {
                return this._HostName;
            }
        }

        /// <summary>
        /// PopClientを初期化
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Port"></param>
        /// <exception cref="SocketException">ホスト名での初期化を行い、名前解決に失敗した場合</exception>
        public PopClient(IPopLogon PopLogon, IPAddress Address, int Port) : this(PopLogon, Address.ToString(), Port)
        {
        }

        /// <summary>
        /// PopClientを初期化
        /// </summary>
        /// <param name="HostName"></param>
        /// <param name="Port"></param>
        /// <exception cref="SocketException">ホスト名での初期化を行い、名前解決に失敗した場合</exception>
        public PopClient(IPopLogon PopLogon, string HostName, int Port)
        {
            // Defaults are a 20-second timeout, a 30-second keepalive interval, keepalive off and
            // no encryption. No network activity happens here.
            this._PopLogon = PopLogon;
            this._HostName = HostName;
            this._Port = Port;
            this._TimeOutInterval = 20;
            this._KeepAliveInterval = 30;
            this._KeepAlive = false;
            this._Connected = false;
            this._AuthenticationProtocol = AuthenticationProtocols.None;
            this._MessageLog = new MessageLog();
            this._SyncRoot = new object();
        }

        /// <summary>
        /// 送受信実行
        /// </summary>
        private bool Create(out string ResponseMessage)
        {
            // ResponseMessage ends up holding the reply text returned by Connect or ConnectSecure,
            // which Connect then passes to LogonCommand.
            ResponseMessage = string.Empty;

            // Refuses to start while a connection object still exists, even when the flag is
            // false. _PopConnection is cleared only in popConnection_End.
            if (this._Connected || this._PopConnection != null) {
                return false;
            }
            this._Connected = false;

            this._PopConnection = new MailConnection<PopCommandBase>(this._HostName, this._Port, _MessageLog, new ReadLineCommand());
            this._PopConnection.Tag = "ＰＯＰプロトコル通信スレッド";
            this._PopConnection.TimeoutSeconds = this._TimeOutInterval;
            this._PopConnection.IdleSeconds = this._KeepAliveInterval;
            // The handlers are attached before connecting, so the first exchange is already
            // forwarded through MessageSend and MessageReceive.
            this._PopConnection.MessageSent += new MessageSendHandler(popConnection_MessageSend);
            this._PopConnection.MessageReceived += new MessageReceiveHandler(popConnection_MessageReceive);
            this._PopConnection.Closed += new EventHandler(popConnection_Close);
            try {
                // SSL encrypts from the start. TLS and TryTLS connect in plain text and upgrade
                // with STLS below.
                if (this._AuthenticationProtocol == AuthenticationProtocols.SSL) {
                    ResponseMessage = this._PopConnection.ConnectSecure(new RemoteCertificateValidationCallback(_PopConnection_RemoteCertificateValidationCallback));
                } else {
                    ResponseMessage = this._PopConnection.Connect();
                }
            } catch (System.Security.Authentication.AuthenticationException) {
                return false;
            } catch (System.Exception ex) {
                throw ex;
            }

            //CAPAコマンドによる利用可能コマンドの取得
            //STLSコマンドをサポートしているかどうか
            CapabilityCommand capaCommand = new CapabilityCommand();
            // CAPA is sent in every mode, but its result is consulted only for TryTLS.
            this._PopConnection.Send(capaCommand);
            //    エラーなしかつＳＳＬ接続サポートの場合
            StartTlsCommand stlsCommnad = new StartTlsCommand();
            // TLS sends STLS whatever CAPA said. TryTLS sends it only when CheckCapability finds a
            // capability line starting with STLS. With SSL or None this block is skipped.
            if (
                this._AuthenticationProtocol == AuthenticationProtocols.TLS
                || (this._AuthenticationProtocol == AuthenticationProtocols.TryTLS && capaCommand.CheckCapability(stlsCommnad) == ProcessingStage.Support)
            ) {
                //ＳＳＬ接続要求送信
                this._PopConnection.Send(stlsCommnad);
                //エラー判定
                if (stlsCommnad.IsFailed) {
                    return false;
                }
                //ＳＳＬ通信ネゴシエート開始
                try {
                    this._PopConnection.AuthenticateSsl(new RemoteCertificateValidationCallback(_PopConnection_RemoteCertificateValidationCallback));
                } catch (System.Security.Authentication.AuthenticationException) {
                    return false;
                }
            }

            // Set only after the transport and any STLS upgrade have succeeded; logon has not
            // happened yet.
            this._Connected = true;

            return true;
        }

        /// <summary>
        /// 接続
        /// </summary>
        public bool Connect()
        {
            // Holding _SyncRoot keeps Connect and Close from running at the same time on this
            // client.
            lock (this._SyncRoot) {
                //送受信実行
                string strUserRes;
                // Create returns false when a session already exists or when the connection or TLS
                // setup failed.
                if (!this.Create(out strUserRes)) {
                    return false;
                }

                //ログオン信号渡し
                this._PopLogon.Initialize();

                //ログオンコマンド送信
                LogonCommand userCommnad = new LogonCommand(this._PopLogon, strUserRes);
                // LogonCommand loops through the IPopLogon exchange. On failure only the flag is
                // cleared, and the connection object remains until Close tears it down.
                this._PopConnection.Send(userCommnad);
                if (userCommnad.IsFailed) {
                    this._Connected = false;
                    return false;
                }

                //LISTコマンド送信
                {
                    //LISTを送信して、メール番号とサイズを取得する
                    ListCommand listCommnad = new ListCommand();
                    this._PopConnection.Send(listCommnad);
                    if (listCommnad.IsFailed) {
                        this._Connected = false;
                        return false;
                    }

                    // ListData is split on CR. For a reply like "+OK\r\n.\r\n" that gives 3
                    // pieces: the status line, the terminating dot and an empty remainder. With
                    // one message it gives 4, so more than 3 pieces means at least one message and
                    // UIDL is sent.
                    string userResponse;
                    //１件以上のメールが存在する場合はUIDLコマンドを実行する
                    if (3 < listCommnad.ListData.Split('\r').Length) {
                        //UIDLを送信して、メールメッセージの一意なIDを取得する
                        UidlCommand uuidlCommnad = new UidlCommand();
                        this._PopConnection.Send(uuidlCommnad);
                        if (uuidlCommnad.IsFailed) {
                            this._Connected = false;
                            return false;
                        }
                        userResponse = uuidlCommnad.UidlData;
                    } else {
                        // "\r\r" splits into three empty pieces, so the loop in CreatePopData runs
                        // zero times and the mail list ends up empty.
                        userResponse = "\r\r";
                    }

                    // Replaces any mail list built on an earlier connection.
                    this.CreatePopData(userResponse, listCommnad.ListData);
                }
            }

            return true;
        }

        /// <summary>
        /// メールデータ配列生成
        /// </summary>
        /// <param name="UuidlResponseMessage"></param>
        /// <param name="ListResponseMessage"></param>
        private void CreatePopData(string UuidlResponseMessage, string ListResponseMessage)
        {
            // Both replies are split on CR, so every piece after the first begins with the LF of
            // the line break, which Substring(1) drops. Index 0 is the status line and the last
            // two pieces are the dot and the empty remainder. Example: UIDL "+OK\r\n1
            // abc\r\n.\r\n" with LIST "+OK\r\n1 120\r\n.\r\n" gives one MailData with number 1,
            // UID abc and length 120.
            string[] uidlSplit = UuidlResponseMessage.Split('\r');
            string[] listSplit = ListResponseMessage.Split('\r');

            this._MailDataList = new ArrayList();
            // Lines are paired by position, not by message number, so both replies must list the
            // messages in the same order. The shorter reply bounds the loop.
            for (int index = 1; index < uidlSplit.Length - 2 && index < listSplit.Length - 2; index ++) {
                string[] mlist = uidlSplit[index].Substring(1).Split(' ');
                int num = int.Parse(mlist[0]); //メール番号 (行頭の'\n'はスキップ)
                string uidl = mlist[1]; //メッセージの一意id
                mlist = listSplit[index].Substring(1).Split(' ');
                // The size is the second field of the LIST line. int.Parse throws on a missing or
                // non-numeric field.
                int length = int.Parse(mlist[1]); //メールの長さ
                this._MailDataList.Add(new MailData(num, uidl, length, this));
            }
        }

        /// <summary>
        /// 接続状態のメールのListを返す
        /// </summary>
        /// <returns></returns>
        public IMailData[] GetMailList()
        {
            // Same array as MailDatas, or null before the first successful LIST.
            return this.MailDatas;
        }

        /// <summary>
        /// POPサーバに登録されているメールを実際に削除する方法ではなく、削除マークをつけたメールを削除しない状態に戻す
        /// </summary>
        /// <returns></returns>
        public bool ResetDelete()
        {
            // Only requires a connection object; the logon flag is not checked.
            if (this._PopConnection == null) {
                return false;
            }

            ResetCommand command = new ResetCommand();

            this._PopConnection.Send(command);
            return !command.IsFailed;
        }

        /// <summary>
        /// 切断(QUITで削除マークを確定し、次のConnectができる状態に戻す)
        /// </summary>
        public void Close()
        {
            lock (this._SyncRoot) {
                // The flag is cleared first, so popConnection_Close sends no keepalive NOOP during
                // shutdown.
                this._Connected = false;
                if (this._PopConnection == null) {
                    return;
                }

                QuitCommand quitCommand = new QuitCommand(this._PopLogon, false);
                // popConnection_End disconnects and clears the connection when QUIT has run.
                quitCommand.End += new EventHandler(popConnection_End);
                // When the connection is already closed, QUIT is skipped and the teardown handler
                // is called directly with the unsent command as its sender.
                if (this._PopConnection.IsOpen) {
                    this._PopConnection.Send(quitCommand);
                } else {
                    popConnection_End(quitCommand, EventArgs.Empty);
                }
            }
        }

        /// <summary>
        /// POPメッセージ送信
        /// </summary>
        private void popConnection_MessageSend(object sender, MessageArgs e)
        {
            this.OnMessageSend(e);
        }

        /// <summary>
        /// POPメッセージ受信
        /// </summary>
        private void popConnection_MessageReceive(object sender, MessageArgs e)
        {
            this.OnMessageReceive(e);
        }

        /// <summary>
        /// 接続維持のためにPingを送るメソッド
        /// </summary>
        private void popConnection_Close(object sender, EventArgs e)
        {
            // Runs on the connection's Closed event and sends NOOP only when keepalive is on and
            // the client still counts as connected.
            if (this._KeepAlive && this._Connected) {
                //Pingを送る
                NoopCommand pingCommand = new NoopCommand();
                this._PopConnection.Send(pingCommand);
            }
        }

        /// <summary>
        /// POP切断処理
        /// </summary>
        private void popConnection_End(object sender, EventArgs e)
        {
            ((PopCommandBase)sender).End -= new EventHandler(popConnection_End);
            // Disconnects, detaches the Closed handler and drops the connection object, which lets
            // Create build a new one.
            this._PopConnection.Disconnect();
            this._PopConnection.Closed -= new EventHandler(popConnection_Close);
            _PopConnection = null;
        }

        /// <summary>
        /// 証明書を検証する
        /// </summary>
        private bool _PopConnection_RemoteCertificateValidationCallback(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            //エラーがない場合はそのまま
            if (sslPolicyErrors == SslPolicyErrors.None) {
                return true;
            }

            //検証処理が登録されていない場合は拒否する
            if (this.CertificateValidation == null) {
                return false;
            }

            //イベント発生
            CertificateValidationArgs e = new CertificateValidationArgs(certificate, chain, sslPolicyErrors);
            // Every subscribed handler runs first. The certificate is accepted if Cancel is false
            // afterwards.
            this.OnCertificateValidation(e);

            return (!e.Cancel);
        }
    }
}
