/*
 * Stores one raw header field and decodes RFC 2047 encoded words on demand. Each HeaderString
 * holds its folded lines and links to further records through next, forming a singly linked chain.
 * Data and SourceData join lines with LineJoinString and records with RecordJoinString. Setting a
 * join string or DecodeCharset pushes the value down the whole chain and clears every cached Data,
 * which is rebuilt on the next read. The static HeaderDecode does the word-level decoding for this
 * class and for HeaderCollector.
 */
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
            get {
                // The cached text covers every later record too: records "a" and "b" with the
                // default tab give "a\tb". Null means not yet built or cleared.
                if (data == null)
                {
                    if (next == null)
                    {
                        data = HeaderDecode(string.Join(lineJoin, lines), decodeCharset);
                    }
                    else
                    {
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
            // Not cached, and encoded words are left as they are.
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
            // Folded lines are joined with nothing by default, because AddLine strips their
            // leading blanks; records are joined with a tab.
            lineJoin = string.Empty;
            recordJoin = "\t";
            decodeCharset = null;
            data = null;
            next = null;
            lowerName = null;
            lines = new string[1];
            // SplitPair fills name and the first value line from the raw line, using ':' as the
            // separator.
            MailConstants.SplitPair(ref line, ':', out name, out lines[0]);
        }
        internal void AddLine(string line)
        {
            // The array grows by one for each folded line and copies the earlier lines; leading
            // spaces and tabs are removed, so " =?...?=" continues the previous line directly.
            string[] previous = lines;
            lines = new string[lines.Length + 1];
            previous.CopyTo(lines, 0);
            lines[lines.Length - 1] = line.TrimStart(new char[]{' ','\t'});
        }
        internal void AddRecord(HeaderString record)
        {
            // Recurses to the end of the chain, so records keep the order in which they were
            // added.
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
            // The pattern's capturing group makes Split keep each encoded word as its own element;
            // "a =?x?B?y?= b" splits into "a ", the word and " b".
            foreach (string word in encodedWordPattern.Split(Source))
            {
                if (word.Length != 0)
                {
                    if (!word.StartsWith("=?"))
                    {
                        // Plain text goes through ASCII bytes, where any char above 0x7F becomes
                        // '?', and is then read with MailConstants.DefaultEncoding.
                        result = result + MailConstants.DefaultEncoding.GetString(System.Text.Encoding.ASCII.GetBytes(word));
                        continue;
                    }
                    // A matched word "=?cs?enc?text?=" splits into "=", cs, enc, text and "=", so
                    // parts 1 to 3 are used; a piece with fewer than four parts is kept unchanged.
                    parts = word.Split(new char[] {'?'});
                    if (parts.Length < 4)
                    {
                        result = result + word;
                        continue;
                    }
                    // A non-null DecodeCharset replaces the charset declared in every word.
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
                    // B and Q are matched without case; any other code goes to UnknownEncoding.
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
                    // For an unknown charset name, TextDecoder returns the whole original word
                    // instead of decoded text.
                    result = result + TextDecoder.Decode(charset, decoder.Decode(System.Text.Encoding.ASCII.GetBytes(text)), word);
                }
            }
            return result;
        }
        /// <summary>
        /// Static and compiled, and shared by every call.
        /// </summary>
        private static System.Text.RegularExpressions.Regex encodedWordPattern = new System.Text.RegularExpressions.Regex("(=\\?[^\\?]*\\?[^\\?]*\\?[^\\?]*\\?=)", System.Text.RegularExpressions.RegexOptions.Compiled);
    }
}
