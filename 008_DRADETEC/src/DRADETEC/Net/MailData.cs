/*
 * Represents one message in a POP mailbox, identified by its number, unique ID and listed size,
 * and reads or deletes it through the owning PopClient's session. ReadHeader sends a TOP query and
 * ReadBody a RETR. While such a command runs, ConnectionMessageReceive reports each change in its
 * byte count through the data-receive events. When the command completes, its handler stores the
 * bytes and raises the matching loaded event. Each public method first checks that the PopClient
 * is connected and returns false otherwise.
 */
using System;
using System.IO;
using App.Common;
using DRADETEC.Pop.Command;

namespace DRADETEC.Net
{
    /// <summary>
    /// ＰＯＰメール情報
    /// </summary>
    public class MailData : IMailData
    {
        /// <summary>
        /// ヘッダデータでの受信が発生したときに呼び出されるイベント
        /// </summary>
        public event DataReceiveHandler HeaderDataReceive;

        /// <summary>
        /// HeaderDataReceiveイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnHeaderDataReceive(DataReceiveArgs e)
        {
            if (this.HeaderDataReceive != null) {
                // _InvokeFlag is read here, so every caller sets it just before raising. When
                // true, each handler is queued with BeginInvoke and this method returns without
                // waiting. When false, the handlers run in order on the calling thread.
                if (this._InvokeFlag) {
                    foreach (DataReceiveHandler handler in this.HeaderDataReceive.GetInvocationList()) {
                        // Handlers are started one by one because BeginInvoke on a delegate is
                        // only allowed when it has a single target.
                        handler.BeginInvoke(this, e, null, null);
                    }
                } else {
                    this.HeaderDataReceive(this, e);
                }
            }
        }
        /// <summary>
        /// 本体データでの受信が発生したときに呼び出されるイベント
        /// </summary>
        public event DataReceiveHandler BodyDataReceive;
        /// <summary>
        /// BodyDataReceiveイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnBodyDataReceive(DataReceiveArgs e)
        {
            if (this.BodyDataReceive != null) {
                // Same dispatch rule as OnHeaderDataReceive, driven by the same _InvokeFlag field.
                if (this._InvokeFlag) {
                    foreach (DataReceiveHandler handler in this.BodyDataReceive.GetInvocationList()) {
                        handler.BeginInvoke(this, e, null, null);
                    }
                } else {
                    this.BodyDataReceive(this, e);
                }
            }
        }
        /// <summary>
        /// ヘッダデータの受信が完了したときに呼び出されるイベント
        /// </summary>
        public event EventHandler HeaderLoaded;
        /// <summary>
        /// HeaderLoadedイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnHeaderLoaded(DataLoadedArgs e)
        {
            if (this.HeaderLoaded != null) {
                // Completion events are always raised asynchronously, with one BeginInvoke per
                // attached handler.
                foreach (EventHandler handler in this.HeaderLoaded.GetInvocationList()) {
                    handler.BeginInvoke(this, e, null, null);
                }
            }
        }
        /// <summary>
        /// 本体データの受信が完了したときに呼び出されるイベント
        /// </summary>
        public event EventHandler BodyLoaded;
        /// <summary>
        /// BodyLoadedイベントを発生させる
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnBodyLoaded(EventArgs e)
        {
            if (this.BodyLoaded != null) {
                // The argument actually passed in is a DataLoadedArgs from RetrCommand_ReceiveEnd,
                // even though the parameter is typed EventArgs.
                foreach (EventHandler handler in this.BodyLoaded.GetInvocationList()) {
                    handler.BeginInvoke(this, e, null, null);
                }
            }
        }

        #region メンバ
        private int _Number; //受信トレイ内のメールの番号
        private string _UIDL; //メールオリジナルID
        /// <summary>
        /// Holds the size given for the whole message in the LIST reply. Length returns it, and
        /// ReadBody passes it to the RETR command.
        /// </summary>
        private int _HeaderLength; //メールバイト数
        private int _HeaderLoadedLength; //受信したヘッダデータのバイト数(0は取り込まれていない状態)
        private int _BodyLoadedLength; //受信した本体データのバイト数(0は取り込まれていない状態)

        /// <summary>
        /// _Data and _Header stay null until the matching command completes. The stream properties
        /// and the results of ReadHeader and ReadBody depend on that.
        /// </summary>
        private byte[] _Data; //本体データ
        private byte[] _Header; //ヘッダデータ

        /// <summary>
        /// Every public method checks this client's Connected flag and sends through its Session.
        /// </summary>
        private PopClient _PopClient; //送受信用サーバ

        private readonly object _SyncRoot;  //非同期送信時にオブジェクトをロックするために使用

        //呼び出しのフラグ
        private bool _InvokeFlag;
        #endregion

        #region プロパティ
        /// <summary>
        /// メールの一意ID
        /// </summary>
        public string UID
        {
            get
            {
                return this._UIDL;
            }
        }
        /// <summary>
        /// メールサイズ
        /// </summary>
        public int Length
        {
            get
            {
                return this._HeaderLength;
            }
        }
        /// <summary>
        /// 受信したメールデータのヘッダ部の長さ
        /// </summary>
        public int HeaderLoadedLength
        {
            get
            {
                return this._HeaderLoadedLength;
            }
        }
        /// <summary>
        /// 受信したメールデータの本体部の長さ
        /// </summary>
        public int BodyLoadedLength
        {
            get
            {
                return this._BodyLoadedLength;
            }
        }
        /// <summary>
        /// 受信したメールデータの本体部のストリーム
        /// </summary>
        public Stream DataStream
        {
            get
            {
                if (this._Data == null) {
                    return null;
                } else {
                    // A new MemoryStream is built on each call, so every caller gets its own read
                    // position starting at 0.
                    return new MemoryStream(this._Data);
                }
            }
        }
        /// <summary>
        /// 受信したメールデータのヘッダ部のストリーム
        /// </summary>
        public Stream HeaderStream
        {
            get
            {
                if (this._Header == null) {
                    return null;
                } else {
                    return new MemoryStream(this._Header);
                }
            }
        }
        #endregion

        #region コンストラクタ
        /// <summary>
        /// PopClient.CreatePopData builds instances from its UIDL and LIST lines. num is the
        /// message number sent with DELE, TOP and RETR, and both loaded lengths start at 0, meaning
        /// nothing has been received.
        /// </summary>
        internal MailData(int num, string uidl, int length, PopClient popClient)
        {
            this._Number = num;
            this._UIDL = uidl;
            this._HeaderLength = length;
            this._HeaderLoadedLength = 0;
            this._BodyLoadedLength = 0;
            this._PopClient = popClient;
            this._SyncRoot = new object();
        }
        #endregion

        #region メソッド(ハンドラ)
        /// <summary>
        /// 受信データの通知
        /// </summary>
        /// <param name="arg"></param>
        private void ConnectionMessageReceive(NetworkClientBase arg)
        {
            // Passed to SendCommand by ReadHeader and ReadBody. The cast assumes each command
            // reaching it is a MultiLineCommand. An event is raised only when the byte count has
            // changed since the last report.
            MultiLineCommand command = (MultiLineCommand)arg;
            // Example: if callbacks report 512, 512 and 1024 bytes in turn, HeaderDataReceive
            // fires twice, with 512 and then 1024.
            if (command is PopQueryCommand && command.ByteCount != this._HeaderLoadedLength) {
                this._HeaderLoadedLength = command.ByteCount;
                //同期でイベントを発生させる
                this._InvokeFlag = false;
                this.OnHeaderDataReceive(new DataReceiveArgs(this._HeaderLoadedLength));
            }
            if (command is PopRetrCommand && command.ByteCount != this._BodyLoadedLength) {
                this._BodyLoadedLength = command.ByteCount;
                //同期でイベントを発生させる
                this._InvokeFlag = false;
                this.OnBodyDataReceive(new DataReceiveArgs(this._BodyLoadedLength));
            }
        }
        #endregion

        #region メソッド(パブリック)
        /// <summary>
        /// メールをＰＯＰサーバから削除
        /// </summary>
        public bool Delete()
        {
            // Nothing is sent when the client is not connected.
            if (!this._PopClient.Connected) {
                return false;
            }

            DeleteCommand delCommand = new DeleteCommand(this._Number, false);

            this._PopClient.Session.Send(delCommand);
            // The result is the command's IsFailed state as read straight after Send returns.
            if (!delCommand.IsFailed) {
                return true;
            } else {
                return false;
            }
        }
        /// <summary>
        /// 非同期でメールをＰＯＰサーバから削除
        /// </summary>
        public bool DeleteAnsync()
        {
            if (!this._PopClient.Connected) {
                return false;
            }

            // Unlike Delete, this returns true as soon as the command has been handed to Send and
            // never reads IsFailed. So true does not mean the server accepted the deletion.
            DeleteCommand delCommand = new DeleteCommand(this._Number, true);

            this._PopClient.Session.Send(delCommand);
            return true;
        }

        /// <summary>
        /// ヘッダをＰＯＰサーバから受信(TOP)
        /// </summary>
        public bool ReadHeader()
        {
            if (!this._PopClient.Connected) {
                return false;
            }

            PopQueryCommand topCommand = new PopQueryCommand(this._Number, false);
            // Only Completed is attached. TopCommand_ReceiveEnd stores the received bytes in
            // _Header.
            topCommand.Completed += new EventHandler(TopCommand_ReceiveEnd);
            this._PopClient.Session.SendCommand(topCommand, new MailConnection<PopCommandBase>.CommandCallback(ConnectionMessageReceive));
            // True only if the command has not failed and _Header was already set when SendCommand
            // returned. If completion comes later, this returns false and HeaderLoaded still fires
            // afterwards.
            return !topCommand.IsFailed && this._Header != null;
        }

        /// <summary>
        /// メール全体をＰＯＰサーバから受信(RETR)
        /// </summary>
        public bool ReadBody()
        {
            if (!this._PopClient.Connected) {
                return false;
            }

            // The listed message size is passed along with the message number.
            PopRetrCommand retrCommand = new PopRetrCommand(this._Number, this._HeaderLength, false);
            retrCommand.Completed += new EventHandler(RetrCommand_ReceiveEnd);
            this._PopClient.Session.SendCommand(retrCommand, new MailConnection<PopCommandBase>.CommandCallback(ConnectionMessageReceive));
            // Same rule as ReadHeader, but checking _Data filled by RetrCommand_ReceiveEnd.
            return !retrCommand.IsFailed && this._Data != null;
        }

        /// <summary>
        /// ヘッダ受信のイベント
        /// </summary>
        private void TopCommand_HeaderDataReceive(object sender, DataReceiveArgs e)
        {
            // The length is stored before raising, so HeaderLoadedLength already matches the value
            // carried in the event args.
            this._HeaderLoadedLength = e.ReadLength;

            //非同期でイベントを発生させる
            this._InvokeFlag = true;
            this.OnHeaderDataReceive(new DataReceiveArgs(this._HeaderLoadedLength));
        }

        /// <summary>
        /// メール本体受信のイベント
        /// </summary>
        private void RetrCommand_BodyDataReceive(object sender, DataReceiveArgs e)
        {
            // Same as the header case, for the body length and BodyDataReceive.
            this._BodyLoadedLength = e.ReadLength;

            //非同期でイベントを発生させる
            this._InvokeFlag = true;
            this.OnBodyDataReceive(new DataReceiveArgs(this._BodyLoadedLength));
        }

        /// <summary>
        /// ヘッダ取得
        /// </summary>
        private void TopCommand_ReceiveEnd(object sender, EventArgs e)
        {
            // The handlers are removed before anything else, so this instance is not called again
            // by this command.
            PopQueryCommand topCommand = (PopQueryCommand)sender;
            topCommand.DataReceived -= new DataReceiveHandler(TopCommand_HeaderDataReceive);
            topCommand.Completed -= new EventHandler(TopCommand_ReceiveEnd);

            // The finished command's Data replaces any header stored by an earlier TOP.
            this._Header = ((MultiLineCommand)topCommand).Data;
            // DataLoadedArgs carries the command's failure flag, so HeaderLoaded handlers can tell
            // success from failure.
            this.OnHeaderLoaded(new DataLoadedArgs(topCommand.IsFailed));
        }

        /// <summary>
        /// メール本体取得
        /// </summary>
        private void RetrCommand_ReceiveEnd(object sender, EventArgs e)
        {
            PopRetrCommand retrCommand = (PopRetrCommand)sender;
            retrCommand.DataReceived -= new DataReceiveHandler(RetrCommand_BodyDataReceive);
            retrCommand.Completed -= new EventHandler(RetrCommand_ReceiveEnd);

            // The finished command's Data replaces any body stored by an earlier RETR.
            this._Data = ((MultiLineCommand)retrCommand).Data;
            this.OnBodyLoaded(new DataLoadedArgs(retrCommand.IsFailed));
        }

        /// <summary>
        /// TopCommandのヘッダスプリット名
        /// </summary>
        private void TopCommand_PreReceiveEndSpritMethod(object sender, NetworkClientBase.ConnectionEventArgs e)
        {
            // Marks the connection event complete once body bytes are held in _Data.
            if (this._Data != null) {
                e.Complete = true;
            }
        }

        /// <summary>
        /// RetrCommandのボディスプリット名
        /// </summary>
        private void RetrCommand_PreReceiveEndSpritMethod(object sender, NetworkClientBase.ConnectionEventArgs e)
        {
            if (this._Data != null) {
                e.Complete = true;
            }
        }

        /// <summary>
        /// TopCommandのボディスプリット名
        /// </summary>
        private void TopCommand2_PreReceiveEndSpritMethod(object sender, NetworkClientBase.ConnectionEventArgs e)
        {
            // This variant checks _Header rather than _Data before marking the event complete.
            if (this._Header != null) {
                e.Complete = true;
            }
        }

        /// <summary>
        /// RetrCommandのボディスプリット名
        /// </summary>
        private void RetrCommand2_PreReceiveEndSpritMethod(object sender, NetworkClientBase.ConnectionEventArgs e)
        {
            if (this._Data != null) {
                e.Complete = true;
            }
        }
        #endregion
    }
}
