using System;

namespace ImapCommands
{
    internal class CompositeCommand : DataCommandBase
    {
        private DataCommandBase[] commands;
        public CompositeCommand(bool background, bool option, params DataCommandBase[] commands) : base(background, option)
        {
            this.commands = commands;
        }
        private void ForwardMessage(object sender, DRADETEC.Net.MessageArgs args)
        {
            RaiseMessage(args);
        }
        private void ForwardResponse(object sender, DRADETEC.Net.MessageArgs args)
        {
            RaiseResponse(args);
        }
        protected override void ExecuteCommand()
        {
            // The commands run in order on the same stream; the first failure ends the group.
            foreach (DataCommandBase command in commands)
            {
                command.MessageSent += new DRADETEC.Net.MessageSendHandler(ForwardMessage);
                command.MessageReceived += new DRADETEC.Net.MessageReceiveHandler(ForwardResponse);
                try
                {
                    command.Run(commandTransmitter, TimeoutSeconds);
                }
                finally
                {
                    command.MessageSent -= new DRADETEC.Net.MessageSendHandler(ForwardMessage);
                    command.MessageReceived -= new DRADETEC.Net.MessageReceiveHandler(ForwardResponse);
                }
                if (command.IsFailed)
                {
                    Failed = true;
                    return;
                }
            }
        }
    }
    internal class RenameMailboxCommand : DataCommandBase
    {
        private DRADETEC.Net.Mailbox mailbox;
        private string newName;
        public RenameMailboxCommand(DRADETEC.Net.Mailbox mailbox, string newName) : base(false, true)
        {
            this.mailbox = mailbox;
            this.newName = newName;
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("RENAME " + Quote(mailbox.EncodeName) + " " + Quote(newName));
            Failed = Failed || response == null;
        }
    }
    internal class DeleteMailboxCommand : DataCommandBase
    {
        private DRADETEC.Net.Mailbox mailbox;
        public DeleteMailboxCommand(DRADETEC.Net.Mailbox mailbox) : base(false, true)
        {
            this.mailbox = mailbox;
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("DELETE " + Quote(mailbox.EncodeName));
            Failed = Failed || response == null;
        }
    }
}

namespace App.State
{
    internal partial class MailboxPool
    {
        private System.Collections.Generic.List<DRADETEC.Net.Mailbox> mailboxes;
        public MailboxPool()
        {
            mailboxes = new System.Collections.Generic.List<DRADETEC.Net.Mailbox>();
        }
        public DRADETEC.Net.Mailbox GetMailbox(string name)
        {
            DRADETEC.Net.Mailbox mailbox;
            MailboxPool.MailboxNameFilter filter = new MailboxPool.MailboxNameFilter();
            filter.name = name;
            // When no stored mailbox matches, a new one is created and stored, so the pool only
            // grows.
            mailbox = mailboxes.Find(new System.Predicate<DRADETEC.Net.Mailbox>(filter.Matches));
            if (mailbox == null)
            {
                mailbox = new DRADETEC.Net.Mailbox();
                mailboxes.Add(mailbox);
            }
            return mailbox;
        }
        private sealed partial class MailboxNameFilter
        {
            public string name;
            public MailboxNameFilter()
            {
            }
        }
    }
}

namespace DRADETEC.Net
{
    public class BasicImapLogon : IImapLogon
    {
        private string userId;
        private string password;
        private int state;
        private bool loggedOn;
        public BasicImapLogon(string UserID, string Password)
        {
            userId = UserID;
            password = Password;
            state = 0;
            loggedOn = false;
        }

        public bool Connection(string Receive, out string Send, out string LogMessage)
        {
            LogMessage = null;
            // This matches "OK" only as the status word after the tag on the last line of the upper-cased reply.
            System.Text.RegularExpressions.Regex okPattern = new System.Text.RegularExpressions.Regex("^\\S+ OK\\b[^\\r\\n]*[\\r\\n]*\\z", System.Text.RegularExpressions.RegexOptions.Multiline);
            if (!okPattern.IsMatch(Receive.ToUpper()))
            {
                Send = null;
                return false;
            }
            // State 0 sends LOGIN after the greeting; state 1 treats the next OK as a successful
            // login; later calls send nothing.
            switch (state)
            {
                case 0:
                    Send = "LOGIN " + Quote(userId) + " " + Quote(password);
                    // The log line shows the user id but never the password.
                    LogMessage = "LOGIN " + userId + " ********";
                    state = 1;
                    // Returning true tells the caller to send Send and call again with the reply.
                    return true;
                case 1:
                    Send = null;
                    state = 2;
                    loggedOn = true;
                    // Returning false with loggedOn set ends the exchange as a success.
                    return false;
            }
            Send = null;
            return false;
        }

        private static string Quote(string value)
        {
            if (value == null)
            {
                // A null value is sent as an empty quoted string.
                return "\"\"";
            }
            // CR and LF are removed so a value cannot end the command line early. Backslashes must
            // be escaped before quotes, or the backslash added in front of each quote would be
            // doubled; ab"c becomes "ab\"c".
            return "\"" + value.Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        }

        bool DRADETEC.Net.IImapLogon.Exit(string ReceiveMessage, out string SendMessage)
        {
            SendMessage = "LOGOUT";
            return false;
        }

        void DRADETEC.Net.IImapLogon.Initialize()
        {
            loggedOn = false;
            state = 0;
        }
        bool DRADETEC.Net.IImapLogon.Logon
        {
            get
            {
                return loggedOn;
            }
        }
    }
}

namespace ImapCommands
{
    internal class AddFlagsCommand : DataCommandBase
    {
        private string[] flags;
        private string uid;
        private DRADETEC.Net.MailData_Imap mail;
        private string[] resultFlags;
        public string[] ResultFlags {
            get {
                return resultFlags;
            }
            private set {
                resultFlags = value;
            }
        }
        public AddFlagsCommand(string[] flags, DRADETEC.Net.MailData_Imap mail) : base(false, true)
        {
            this.flags = flags;
            uid = mail.UID;
            this.mail = mail;
        }
        protected override void ExecuteCommand()
        {
            // Flags are joined by spaces; UID 12 with \Seen and \Flagged gives "UID STORE 12
            // +FLAGS (\Seen \Flagged)".
            string response = Exchange(string.Format("UID STORE {0} +FLAGS ({1})", uid, string.Join(" ", flags)));
            // Failed may already have been set during Exchange; a null reply also counts as a
            // failure.
            Failed = Failed || response == null;
            if (Failed)
            {
                return;
            }
            FetchResponseParser.FetchRecord[] records = FetchResponseParser.Parse(response);
            if (records.Length != 0)
            {
                // Only the first FETCH record is used for ResultFlags; ResultFlags stays null when
                // the reply has no record.
                ResultFlags = records[0].Flags;
            }
            // The same reply is parsed again to update the mailbox the message belongs to.
            FetchResponseParser.Parse(response, mail.Mailbox);
        }
    }
}

namespace DRADETEC.Transfer
{
    internal class UnknownEncoding : ITransferEncoder
    {
        byte[] ITransferEncoder.Decode(byte[] data)
        {
            return data;
        }
        string ITransferEncoder.EncodeLines(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        string ITransferEncoder.Encode(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        string ITransferEncoder.EncodingName {
            get {
                return "null";
            }
        }
    }
}

namespace DRADETEC.Reader.Header
{
    /// <summary>
    /// HeaderStringを保持し、ヘッダーデータへの簡単なアクセスを可能にするクラス。
    /// </summary>
    public class HeaderString
    {
        private string name;
        private string lowerName;
        private string data;
        private string[] lines;
        private HeaderString next;
        private string lineJoin;
        private string recordJoin;
        private string decodeCharset;
        /// <summary>
        /// Dataプロパティ(デコード方法)を取得、設定します。
        /// </summary>
        public string DecodeCharset {
            get {
                return decodeCharset;
            }
            // Setting the charset here also sets it on every later record in the chain, so the
            // whole chain always decodes the same way.
            set {
                decodeCharset = value;
                ClearCache();
                if (next != null)
                {
                    next.DecodeCharset = value;
                }
            }
        }
        /// <summary>
        /// SourceDataプロパティ(行区切り文字列)を取得、設定します。
        /// </summary>
        public string LineJoinString {
            get {
                return lineJoin;
            }
            set {
                lineJoin = value;
                ClearCache();
                if (next != null)
                {
                    next.LineJoinString = value;
                }
            }
        }
        /// <summary>
        /// SourceDataプロパティ(レコード区切り文字列)を取得、設定します。
        /// </summary>
        public string RecordJoinString {
            get {
                return recordJoin;
            }
            set {
                recordJoin = value;
                ClearCache();
                if (next != null)
                {
                    next.RecordJoinString = value;
                }
            }
        }
        /// <summary>
        /// Computed once on first use; name is not changed after construction, so the cached value
        /// stays valid.
        /// </summary>
        internal string LowerName {
            get {
                if (lowerName == null)
                {
                    lowerName = name.ToLower();
                }
                return lowerName;
            }
        }
        /// <summary>
        /// Nameプロパティ(ヘッダーの名前)を取得します。
        /// </summary>
        public string Name {
            get {
                return name;
            }
        }
        /// <summary>
        /// Dataプロパティ(デコード済み)を取得します。
        /// </summary>
        public string Data {
            // Data is cached until a charset or join string changes; those setters clear this
            // record and every later record through ClearCache.
            get {
                if (data == null)
                {
                    if (next == null)
                    {
                        // lineJoin is empty by default, so folded lines are glued directly;
                        // AddLine has already stripped their leading spaces and tabs.
                        data = HeaderDecode(string.Join(lineJoin, lines), decodeCharset);
                    }
                    else
                    {
                        // Records sharing a header name form a chain, and each record's decoded
                        // text is joined to the rest with recordJoin, which is a tab by default.
                        data = HeaderDecode(string.Join(lineJoin, lines), decodeCharset) + recordJoin + next.Data;
                    }
                }
                return data;
            }
        }
        /// <summary>
        /// SourceDataプロパティ(エンコードを残す)を取得します。
        /// </summary>
        public string SourceData {
            get {
                if (next == null)
                {
                    return string.Join(lineJoin, lines);
                }
                return string.Join(lineJoin, lines) + recordJoin + next.SourceData;
            }
        }
        internal HeaderString(string line)
        {
            lineJoin = string.Empty;
            recordJoin = "\t";
            decodeCharset = null;
            data = null;
            next = null;
            lowerName = null;
            lines = new string[1];
            MailConstants.SplitPair(ref line, ':', out name, out lines[0]);
        }
        internal void AddLine(string line)
        {
            string[] previous = lines;
            lines = new string[lines.Length + 1];
            previous.CopyTo(lines, 0);
            // Only leading whitespace of the continuation is removed; trailing text is kept as
            // received.
            lines[lines.Length - 1] = line.TrimStart(new char[]{' ','\t'});
        }
        /// <summary>
        /// New records are appended at the end of the chain, so the order of the chain follows the
        /// order the records were added.
        /// </summary>
        internal void AddRecord(HeaderString record)
        {
            if (next == null)
            {
                next = record;
                return;
            }
            next.AddRecord(record);
        }
        private void ClearCache()
        {
            data = null;
            if (next != null)
            {
                next.ClearCache();
            }
        }
        /// <summary>
        /// SourceData形式のHeaderをデコードします。
        /// </summary>
        public static string HeaderDecode(string Source)
        {
            return HeaderDecode(Source, (string)null);
        }
        /// <summary>
        /// SourceData形式のHeaderをデコードします。
        /// </summary>
        public static string HeaderDecode(string Source, string DecodeCharset)
        {
            string result = string.Empty;
            string[] parts;
            string charset, encoding, text;
            DRADETEC.Transfer.ITransferEncoder decoder;
            // The pattern has a capturing group, so Split keeps each encoded word as its own item
            // between the plain runs; "a =?x?B?eA==?= b" gives "a ", "=?x?B?eA==?=" and " b".
            // Empty items between adjacent words are skipped.
            foreach (string word in encodedWordPattern.Split(Source))
            {
                if (word.Length != 0)
                {
                    if (!word.StartsWith("=?"))
                    {
                        // Encoding.ASCII turns every non-ASCII character into '?', so plain runs
                        // only keep their 7-bit characters before being reinterpreted with the
                        // default encoding.
                        result = result + MailConstants.DefaultEncoding.GetString(System.Text.Encoding.ASCII.GetBytes(word));
                        continue;
                    }
                    // Splitting "=?cs?B?text?=" on '?' gives "=", "cs", "B", "text", "=", so index
                    // 1 is the charset, 2 the encoding and 3 the encoded text.
                    parts = word.Split(new char[] {'?'});
                    // A word with fewer than four fields cannot be decoded and is appended
                    // unchanged.
                    if (parts.Length < 4)
                    {
                        result = result + word;
                        continue;
                    }
                    // A non-null DecodeCharset overrides the charset declared in every encoded
                    // word of this header.
                    if (DecodeCharset != null)
                    {
                        charset = DecodeCharset;
                    }
                    else
                    {
                        charset = parts[1];
                    }
                    encoding = parts[2];
                    text = parts[3];
                    // Only B and Q are recognised, in either case; any other letter gets
                    // UnknownEncoding, whose Decode hands the bytes back unchanged.
                    switch (encoding.ToLower())
                    {
                        case "b":
                            decoder = new DRADETEC.Transfer.Base64Transfer();
                            break;
                        case "q":
                            decoder = new DRADETEC.Transfer.QuotedPrintableTransfer();
                            // In a Q-encoded word '_' stands for a space (RFC 2047 4.2).
                            text = text.Replace('_', ' ');
                            break;
                        default:
                            decoder = new DRADETEC.Transfer.UnknownEncoding();
                            break;
                    }
                    result = result + TextDecoder.Decode(charset, decoder.Decode(System.Text.Encoding.ASCII.GetBytes(text)), word);
                }
            }
            return result;
        }
        /// <summary>
        /// Each of the three fields excludes '?', so an encoded word is "=?" followed by exactly
        /// three ?-free fields and "?="; anything else stays plain text.
        /// </summary>
        private static System.Text.RegularExpressions.Regex encodedWordPattern = new System.Text.RegularExpressions.Regex("(=\\?[^\\?]*\\?[^\\?]*\\?[^\\?]*\\?=)", System.Text.RegularExpressions.RegexOptions.Compiled);
    }
}

namespace DRADETEC.Reader
{
    internal class TextDecoder
    {
        /// <summary>
        /// Decodes bytes with the named charset; an unknown charset gives back the original word.
        /// </summary>
        internal static string Decode(string charset, byte[] bytes, string originalWord)
        {
            System.Text.Encoding encoding;
            try
            {
                encoding = System.Text.Encoding.GetEncoding(charset);
            }
            catch (System.ArgumentException)
            {
                return originalWord;
            }
            return encoding.GetString(bytes);
        }
    }
}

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
                // Eof is true once the cursor has passed the last message; Dequeue moves the
                // cursor but does not remove messages.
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
                // The flag stays set until RaiseNewMessage clears it, which is what keeps the wait
                // loops polling.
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
                // Clearing also rewinds the cursor so Dequeue starts from the first new message.
                position = 0;
            }
            finally
            {
                lockObj.ReleaseWriterLock();
            }
        }
        internal void RaiseNewMessage()
        {
            // The flag is cleared before the event is raised, so a message added during a handler
            // raises the event again.
            hasNew = false;
            OnMessageNew(System.EventArgs.Empty);
        }
    }
}

namespace DRADETEC.Net
{
    public class BasicPopLogon : IPopLogon
    {
        private string userId;
        private string password;
        private int state;
        private bool loggedOn;
        public BasicPopLogon(string UserID, string Password)
        {
            userId = UserID;
            password = Password;
            state = 0;
            loggedOn = false;
        }
        bool DRADETEC.Net.IPopLogon.Connection(string ReceiveMessage, out string SendMessage)
        {
            // Any reply not starting with +OK, in any case, ends the exchange without changing
            // state.
            if (!ReceiveMessage.ToUpper().StartsWith("+OK"))
            {
                SendMessage = null;
                return false;
            }
            // State 0 sends USER, state 1 sends PASS, and the +OK after PASS marks the session as
            // logged on.
            switch (state)
            {
                case 0:
                    // Line breaks are removed so the value cannot end the command line early; a
                    // null value leaves the command word alone.
                    SendMessage = "USER " + StripLineBreaks(userId);
                    state = 1;
                    return true;
                case 1:
                    SendMessage = "PASS " + StripLineBreaks(password);
                    state = 2;
                    return true;
                case 2:
                    SendMessage = null;
                    state = 3;
                    loggedOn = true;
                    return false;
            }
            SendMessage = null;
            return false;
        }

        private static string StripLineBreaks(string value)
        {
            if (value == null)
            {
                return null;
            }
            return value.Replace("\r", string.Empty).Replace("\n", string.Empty);
        }

        bool DRADETEC.Net.IPopLogon.Exit(string ReceiveMessage, out string SendMessage)
        {
            SendMessage = "QUIT";
            return false;
        }

        void DRADETEC.Net.IPopLogon.Initialize()
        {
            loggedOn = false;
            state = 0;
        }
        bool DRADETEC.Net.IPopLogon.Logon
        {
            get
            {
                return loggedOn;
            }
        }
    }
}

namespace ImapCommands
{
    internal class RemoveFlagsCommand : DataCommandBase
    {
        private string[] flags;
        private string uid;
        private DRADETEC.Net.MailData_Imap mail;
        private string[] resultFlags;
        public string[] ResultFlags {
            get {
                return resultFlags;
            }
            private set {
                resultFlags = value;
            }
        }
        public RemoveFlagsCommand(string[] flags, DRADETEC.Net.MailData_Imap mail) : base(false, true)
        {
            this.flags = flags;
            uid = mail.UID;
            this.mail = mail;
        }
        protected override void ExecuteCommand()
        {
            // Same format as adding flags, but with -FLAGS, so the listed flags are removed.
            string response = Exchange(string.Format("UID STORE {0} -FLAGS ({1})", uid, string.Join(" ", flags)));
            Failed = Failed || response == null;
            if (Failed)
            {
                return;
            }
            FetchResponseParser.FetchRecord[] records = FetchResponseParser.Parse(response);
            if (records.Length != 0)
            {
                ResultFlags = records[0].Flags;
            }
            FetchResponseParser.Parse(response, mail.Mailbox);
        }
    }
}

namespace DRADETEC.Reader.Header
{
    internal class HeaderList
    {
        private System.Collections.ArrayList items;
        public HeaderList()
        {
            items = new System.Collections.ArrayList();
        }
    }
    internal class HeaderPart
    {
        public readonly int order;
        public readonly bool isEncoded;
        public readonly string text;
        public HeaderPart(int order, bool isEncoded, string text)
        {
            this.order = order;
            this.isEncoded = isEncoded;
            this.text = text;
        }
    }
    internal class HeaderCollector
    {
        public readonly string fieldName;
        private System.Collections.ArrayList parts;
        public HeaderCollector(string name)
        {
            fieldName = name.ToLower();
            parts = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Keeps the parts sorted by order; a part whose order equals an existing one goes after
        /// it. Adding orders 2, 0, 1 gives 0, 1, 2.
        /// </summary>
        public void AddPart(HeaderPart part)
        {
            for (int i = 0; i < parts.Count; i++)
            {
                if (part.order < ((HeaderPart)parts[i]).order)
                {
                    parts.Insert(i, part);
                    return;
                }
            }
            parts.Add(part);
        }
        public string Combine()
        {
            string result = string.Empty;
            // This charset is used when no part carries its own charset prefix.
            string charset = "iso-2022-jp";
            string language = "jp";
            if (parts.Count == 0)
            {
                return string.Empty;
            }
            // Whether the parts are charset-and-percent encoded is decided from the first part
            // only, and the rest are treated the same way.
            if (((HeaderPart)parts[0]).isEncoded)
            {
                string[] values = new string[parts.Count];
                for (int i = 0; i < values.Length; i++)
                {
                    values[i] = ((HeaderPart)parts[i]).text;
                }
                result = DecodeParts(values, ref charset, ref language);
            }
            else
            {
                foreach (HeaderPart part in parts)
                {
                    result = result + HeaderString.HeaderDecode(part.text);
                }
            }
            return result;
        }
        private static string DecodeParts(string[] values, ref string charset, ref string language)
        {
            // Three forms are accepted: "DATA" with no quote, "CODE'DATA" with one, and
            // "CODE'LANG'DATA" with two. "utf-8'ja'%E3%81%82" gives CODE utf-8, LANG ja and DATA
            // %E3%81%82.
            string pattern = "^(((?<DATA>[^']*))|((?<CODE>[^']*)'(?<DATA>[^']*))|((?<CODE>[^']*)'(?<LANG>[^']*)'(?<DATA>[^']*)))$";
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(pattern);
            string encodingName = charset;
            System.IO.MemoryStream buffer = new System.IO.MemoryStream();
            foreach (string value in values)
            {
                System.Text.RegularExpressions.Match match = regex.Match(value);
                if (!match.Success)
                {
                    // A value with three or more quotes does not match, and that raw value is
                    // returned instead of the combined text.
                    return value;
                }
                byte[] raw = System.Text.Encoding.ASCII.GetBytes(match.Groups["DATA"].Value);
                // Percent escapes are decoded with the quoted-printable decoder using '%' as its
                // escape character, so "%E3" becomes the single byte 0xE3.
                DRADETEC.Transfer.ITransferEncoder decoder = new DRADETEC.Transfer.QuotedPrintableTransfer('%');
                byte[] decoded = decoder.Decode(raw);
                // Bytes from every part are collected first and decoded once at the end, so a
                // multibyte character split across two parts still decodes correctly.
                buffer.Write(decoded, 0, decoded.Length);
                // Later parts usually have no charset prefix; the last non-empty charset seen is
                // used for all the bytes.
                if (match.Groups["CODE"].Value.Length != 0)
                {
                    encodingName = match.Groups["CODE"].Value;
                    charset = encodingName;
                }
            }
            // An unknown charset name makes GetEncoding throw here.
            string result = System.Text.Encoding.GetEncoding(encodingName).GetString(buffer.ToArray());
            return result;
        }
    }
}

namespace DRADETEC.Reader
{
    /// <summary>
    /// File型のコレクション型クラス
    /// </summary>
    public class FileCollection : System.Collections.CollectionBase
    {
        internal FileCollection()
        {
        }

        internal void AddFile(File file)
        {
            List.Add(file);
        }
        internal void AddFiles(FileCollection files)
        {
            foreach (File file in files)
            {
                List.Add(file);
            }
        }

        /// <summary>
        /// 取得されるFile型の配列
        /// </summary>
        public File this[int index] {
            get {
                return (File)List[index];
            }
        }
    }

    /// <summary>
    /// ファイル情報を取得するクラス
    /// </summary>
    public class File
    {
        private System.IO.MemoryStream stream;
        private DRADETEC.Transfer.ITransferEncoder encoder;
        private byte[] rawData;
        private string fileName;
        internal File(System.IO.Stream source, DRADETEC.Reader.Header.ContentType contentType)
        {
            fileName = contentType.FileName;
            System.IO.BinaryReader reader;
            switch (contentType.Encoding.ToLower())
            {
                case "base64":
                    encoder = new DRADETEC.Transfer.Base64Transfer();
                    break;
                case "quoted-printable":
                    encoder = new DRADETEC.Transfer.QuotedPrintableTransfer();
                    break;
                default:
                    encoder = new DRADETEC.Transfer.UnknownEncoding();
                    break;
            }
            reader = new System.IO.BinaryReader(source);
            // The whole part is read at once using Length, so the source must report its length
            // and be shorter than 2 GB.
            rawData = reader.ReadBytes((int)source.Length);
        }
        /// <summary>
        /// ファイルの名前
        /// </summary>
        public string FileName {
            get {
                return fileName;
            }
        }
        /// <summary>
        /// ファイルのサイズ
        /// </summary>
        public int FileSize {
            get {
                EnsureDecoded();
                return (int)stream.Length;
            }
        }
        /// <summary>
        /// ファイルのデータを取得する
        /// </summary>
        /// <param name="Start">開始位置</param>
        /// <param name="Length">取得するデータ数</param>
        public byte[] GetData(int Start, int Length)
        {
            EnsureDecoded();
            System.IO.BinaryReader binaryReader = new System.IO.BinaryReader(stream);
            // Reading past the end returns fewer bytes than Length, or none.
            binaryReader.BaseStream.Position = Start;
            return binaryReader.ReadBytes(Length);
        }
        private void EnsureDecoded()
        {
            if (stream == null)
            {
                // Decoding happens once, on first use; the encoded bytes are then dropped.
                stream = new System.IO.MemoryStream(encoder.Decode(rawData));
                rawData = null;
            }
        }
        /// <summary>
        /// ファイルをディレクトリに出力します。
        /// </summary>
        public void FileSave(string Path)
        {
            FileSave(Path, LeafName(fileName));
        }
        private static string LeafName(string name)
        {
            if (name == null)
            {
                return null;
            }
            // Only the text after the last \, / or : is kept, so a file name carrying a path is
            // written directly into Path.
            int index = name.LastIndexOfAny(new char[] { '\\', '/', ':' });
            return index < 0 ? name : name.Substring(index + 1);
        }
        /// <summary>
        /// ファイルをディレクトリに出力します。
        /// </summary>
        public void FileSave(string Path, string FileName)
        {
            // A trailing backslash is added when missing; an empty Path makes Substring throw
            // here.
            if (Path.Substring(Path.Length - 1, 1) != "\\")
            {
                Path += "\\";
            }
            System.IO.FileStream output = null;
            try
            {
                try
                {
                    // FileMode.Create overwrites an existing file of the same name.
                    output = new System.IO.FileStream(Path + FileName, System.IO.FileMode.Create);
                    System.IO.BinaryWriter writer = new System.IO.BinaryWriter(output);
                    EnsureDecoded();
                    writer.Write(stream.ToArray());
                }
                catch (System.SystemException)
                {
                    // Any SystemException while writing is replaced by this general error.
                    throw new System.Exception("ファイル展開エラー", null);
                }
            }
            finally
            {
                // The file is closed whether or not writing succeeded.
                if (output != null)
                {
                    output.Close();
                }
            }
        }
    }
}

namespace DRADETEC.Pop.Command
{
    internal class DeleteCommand : PopCommandBase
    {
        private readonly int messageNumber;
        public DeleteCommand(int messageNumber, bool background) : base(background, false)
        {
            this.messageNumber = messageNumber;
        }
        protected override void ExecuteCommand()
        {
            string response = SendReceive("DELE " + messageNumber.ToString(), "\r\n");
            // Any reply not starting with +OK marks the deletion as failed; an earlier failure is
            // kept.
            Failed = Failed || !response.StartsWith("+OK");
        }
    }
}

namespace App.Common
{
    /// <summary>
    /// MailSocket
    /// </summary>
    internal partial class MailConnection<TCommand> where TCommand : NetworkClientBase
    {
        private const int BufferSize = 10240;
        private string host;
        private int port;
        private int timeoutSeconds;
        private int idleSeconds;
        private System.IO.Stream stream;
        private System.Net.Sockets.TcpClient client;
        private CommandQueue commands;
        private EventQueue events;
        private System.Threading.Thread commandThread;
        private System.Threading.Thread eventThread;
        private DRADETEC.Net.MessageLog log;
        private readonly object commandLock;
        private readonly object eventLock;
        private readonly TCommand owner;
        private readonly object completionLock;
        private string tag;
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
            set {
                timeoutSeconds = value;
                if (client != null)
                {
                    // Seconds are converted to milliseconds; 30 gives 30000. The value also
                    // applies to a client that is already connected.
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
                idleSeconds = value;
            }
        }
        /// <summary>
        /// SSLSocketならtrue
        /// </summary>
        public bool IsSecure {
            get {
                // True only after the stream has been replaced by an SslStream.
                if (stream != null && stream is System.Net.Security.SslStream)
                {
                    return true;
                }
                return false;
            }
        }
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
            System.Net.Security.SslStream sslStream = new System.Net.Security.SslStream(client.GetStream(), false, validationCallback, null);
            // The host name given to the constructor is the name the server certificate is checked
            // against.
            sslStream.AuthenticateAsClient(host);
            // The stream is swapped only after the handshake succeeds, so later commands run over
            // the encrypted stream.
            stream = sslStream;
        }
        /// <summary>
        /// ソケット接続を切断します。
        /// </summary>
        public void Disconnect()
        {
            // Setting client to null is what ends CommandLoop and EventLoop.
            if (client != null)
            {
                if (stream != null)
                {
                    stream.Close();
                }
                client.Close();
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
            // The command is queued and the command thread woken while holding commandLock, the
            // lock CommandLoop waits on.
            System.Threading.Monitor.Enter(commandLock);
            commands.Enqueue(command);
            System.Threading.Monitor.PulseAll(commandLock);
            System.Threading.Monitor.Exit(commandLock);
            // Commands that are not active are waited for on the caller's thread, which also
            // raises their events; active ones return at once and their events go through
            // EventLoop.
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
            // After clearing, this polls every 100 ms until the queue is empty.
            System.Threading.Monitor.Enter(commandLock);
            commands.Clear();
            System.Threading.Monitor.Exit(commandLock);
            while (commands.Count != 0)
            {
                System.Threading.Thread.Sleep(100);
            }
        }
        private void WaitForCommand(TCommand command, MailConnection<TCommand>.CommandCallback callback)
        {
            // The wait continues until the command is connected and both its pending events and
            // the log's new-message flag are cleared.
            while (!command.IsConnected || (command.Events.Count != 0 || log.HasNewMessages))
            {
                System.Threading.Monitor.Enter(completionLock);
                // The 100 ms timeout makes the loop poll even if a pulse on completionLock is
                // missed.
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
                    callback(command);
                }
                if (log.HasNewMessages)
                {
                    log.RaiseNewMessage();
                }
                if (command.LastException != null)
                {
                    // An exception caught on the command thread is rethrown here on the caller's
                    // thread.
                    throw command.LastException;
                }
            }
        }

        private void CommandLoop()
        {
            while (client != null)
            {
                System.Threading.Monitor.Enter(commandLock);
                while (commands.Count == 0 && client != null)
                {
                    // When no command arrives within idleSeconds, Closed is raised and the thread
                    // keeps waiting. An idleSeconds of 0 makes each wait time out at once.
                    if (!System.Threading.Monitor.Wait(commandLock, new System.TimeSpan(0, 0, 0, idleSeconds)))
                    {
                        OnClosed(System.EventArgs.Empty);
                    }
                }
                if (commands.Count == 0)
                {
                    System.Threading.Monitor.Exit(commandLock);
                    break;
                }
                // The dequeue happens while the lock is held, so Flush cannot empty the queue
                // in between.
                TCommand command = (TCommand)commands.Dequeue();
                System.Threading.Monitor.Exit(commandLock);
                // The handlers are attached only while the command runs and removed right after,
                // so a command object can be reused without double logging.
                command.MessageSent += new DRADETEC.Net.MessageSendHandler(OnCommandSent);
                command.MessageReceived += new DRADETEC.Net.MessageReceiveHandler(OnCommandReceived);
                try
                {
                    command.Run(stream, timeoutSeconds);
                }
                catch (System.IO.IOException)
                {
                    // IOException and ConnectionException both reach the caller as a plain
                    // IOException; other exceptions are passed on as they are.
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
                System.Threading.Monitor.Enter(completionLock);
                // Wakes WaitForCommand so the caller notices completion or a failure without
                // waiting out its 100 ms poll.
                System.Threading.Monitor.PulseAll(completionLock);
                System.Threading.Monitor.Exit(completionLock);
            }
            // Once client is null, this pulse lets EventLoop leave its wait and exit.
            System.Threading.Monitor.Enter(eventLock);
            System.Threading.Monitor.PulseAll(eventLock);
            System.Threading.Monitor.Exit(eventLock);
        }
        private void EventLoop()
        {
            while (client != null)
            {
                System.Threading.Monitor.Enter(eventLock);
                while (events.Count == 0)
                {
                    if (client == null)
                    {
                        break;
                    }
                    System.Threading.Monitor.Wait(eventLock);
                }
                System.Threading.Monitor.Exit(eventLock);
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
            // Every message is written to the log, but only messages from active commands are
            // queued for EventLoop; the others are taken from command.Events by WaitForCommand.
            log.Add(args);
            if (command.IsActive)
            {
                events.Enqueue(new EventQueue.QueuedEvent(EventQueue.QueuedEvent.EventKind.Sent, args));
            }
            // Both locks are pulsed, so the background event thread and a waiting caller each wake
            // up.
            System.Threading.Monitor.PulseAll(eventLock);
            System.Threading.Monitor.Exit(eventLock);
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
        public delegate void CommandCallback(TCommand Command);
    }
}

namespace DRADETEC.Net
{
    public class CertificateValidationArgs : System.EventArgs
    {
        public bool Cancel;
        public readonly System.Security.Cryptography.X509Certificates.X509Certificate Certificate;
        public readonly System.Security.Cryptography.X509Certificates.X509Chain Chain;
        public readonly System.Net.Security.SslPolicyErrors SslPolicyErrors;
        internal CertificateValidationArgs(System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors policyErrors)
        {
            // Cancel starts as true, so a handler has to clear it explicitly.
            Cancel = true;
            Certificate = certificate;
            Chain = chain;
            SslPolicyErrors = policyErrors;
        }
    }
}

namespace ImapCommands
{
    internal class GreetingCommand : DataCommandBase, App.Common.ILabeled
    {
        private string greeting;
        public string Greeting {
            get {
                return greeting;
            }
        }
        string App.Common.ILabeled.Line {
            get {
                return greeting;
            }
        }
        public GreetingCommand() : base(false, false)
        {
        }
        protected override void ExecuteCommand()
        {
            try
            {
                greeting = Exchange((string)null, (string)null);
            }
            catch (DRADETEC.Net.ConnectionException)
            {
                // A connection error while reading the greeting marks the command failed instead
                // of throwing.
                Failed = true;
                return;
            }
            Failed = greeting == null;
        }
    }
    internal class LoginCommand : DataCommandBase
    {
        private readonly string initialResponse;
        private readonly DRADETEC.Net.IImapLogon logon;
        public LoginCommand(DRADETEC.Net.IImapLogon logon, string initialResponse) : base(false, true)
        {
            this.logon = logon;
            this.initialResponse = initialResponse;
            ResponseFilter = response => response.StartsWith("+ ");
        }
        protected override void ExecuteCommand()
        {
            // The first Connection call is fed the reply that was already received before this
            // command ran.
            string response = initialResponse;
            while (true)
            {
                // A missing reply at any step ends the login as failed.
                if (response == null)
                {
                    Failed = true;
                    return;
                }
                string send, logMessage;
                // Connection returns true while it has something to send; false means either
                // logged on or rejected, which Logon tells apart.
                if (logon.Connection(response, out send, out logMessage))
                {
                    try
                    {
                        response = Exchange(send, logMessage);
                    }
                    catch (DRADETEC.Net.ConnectionException)
                    {
                        Failed = true;
                        return;
                    }
                    if (Failed)
                    {
                        return;
                    }
                    Done = true;
                }
                else
                {
                    if (logon.Logon)
                    {
                        break;
                    }
                    Failed = true;
                    return;
                }
            }
        }
    }
    internal class CloseCommand : DataCommandBase
    {
        public CloseCommand() : base(false, false)
        {
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("CLOSE ");
            Failed = Failed || response == null;
        }
    }
    internal class LogoutCommand : DataCommandBase
    {
        private DRADETEC.Net.IImapLogon logon;
        public LogoutCommand(DRADETEC.Net.IImapLogon logon, bool background) : base(background, false)
        {
            this.logon = logon;
        }
        protected override void ExecuteCommand()
        {
            string response = null;
            string send;
            bool more;
            // The first Exit call gets a null reply; the loop repeats only while Exit returns
            // true, so BasicImapLogon sends a single LOGOUT.
            do
            {
                more = logon.Exit(response, out send);
                try
                {
                    response = Exchange(send);
                }
                catch (DRADETEC.Net.ConnectionException)
                {
                    Failed = true;
                    return;
                }
                if (response == null)
                {
                    Failed = true;
                    return;
                }
            } while (more);
        }
    }
    internal class ListFoldersCommand : DataCommandBase
    {
        private string[] folders;
        public string[] Folders {
            get {
                return folders;
            }
            private set {
                folders = value;
            }
        }
        public ListFoldersCommand() : base(false, true)
        {
            Folders = null;
        }
        protected override void ExecuteCommand()
        {
            // LSUB lists only subscribed folders; each reply line becomes one entry, and a failed
            // exchange leaves an empty array.
            string response = Exchange("LSUB \"\" *");
            Failed = Failed || response == null;
            if (response != null)
            {
                Folders = response.Split(new string[] { "\r\n" }, System.StringSplitOptions.RemoveEmptyEntries);
                return;
            }
            Folders = new string[0];
        }
    }
    internal class NoopCommand : DataCommandBase
    {
        public NoopCommand() : base(true, false)
        {
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("NOOP ");
            Failed = Failed || response == null;
        }
    }
}
