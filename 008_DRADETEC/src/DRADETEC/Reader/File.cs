/*
 * Holds attachment bodies taken from a MIME part and writes them to disk. A File copies the
 * still-encoded bytes when it is built and picks a transfer decoder from the part's encoding. It
 * decodes only on the first use of FileSize, GetData or FileSave, and then drops the raw bytes.
 * FileCollection is a read-only indexed list that only code in this assembly can fill.
 */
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

        /// <summary>
        /// Appends in call order, and the same File can be added twice.
        /// </summary>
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
            // The encoding name is matched without case, so "BASE64" and "Base64" both pick
            // Base64Transfer; any other value, such as 7bit, goes to UnknownEncoding.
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
            // ReadBytes reads from the current position up to source.Length bytes, so the stream
            // must support Length.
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
            // Start is an absolute offset into the decoded bytes; ReadBytes returns fewer than
            // Length bytes, or none, when the range runs past the end.
            binaryReader.BaseStream.Position = Start;
            return binaryReader.ReadBytes(Length);
        }
        /// <summary>
        /// A null stream is the only sign that decoding has not run yet; after the single decode,
        /// rawData is released.
        /// </summary>
        private void EnsureDecoded()
        {
            if (stream == null)
            {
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
        /// <summary>
        /// Keeps only the text after the last '\\', '/' or ':', so "dir/a.txt" saves as "a.txt".
        /// </summary>
        private static string LeafName(string name)
        {
            if (name == null)
            {
                return null;
            }
            int index = name.LastIndexOfAny(new char[] { '\\', '/', ':' });
            return index < 0 ? name : name.Substring(index + 1);
        }
        /// <summary>
        /// ファイルをディレクトリに出力します。
        /// </summary>
        public void FileSave(string Path, string FileName)
        {
            // A trailing backslash is added when missing, so "C:\\tmp" and "C:\\tmp\\" name the
            // same target.
            if (Path.Substring(Path.Length - 1, 1) != "\\")
            {
                Path += "\\";
            }
            System.IO.FileStream output = null;
            try
            {
                try
                {
                    // FileMode.Create replaces an existing file of the same name.
                    output = new System.IO.FileStream(Path + FileName, System.IO.FileMode.Create);
                    System.IO.BinaryWriter writer = new System.IO.BinaryWriter(output);
                    EnsureDecoded();
                    writer.Write(stream.ToArray());
                }
                catch (System.SystemException)
                {
                    // Any SystemException from opening, decoding or writing becomes a plain
                    // Exception with a fixed message and no inner exception; the finally block
                    // still closes the file.
                    throw new System.Exception("ファイル展開エラー", null);
                }
            }
            finally
            {
                if (output != null)
                {
                    output.Close();
                }
            }
        }
    }
}
