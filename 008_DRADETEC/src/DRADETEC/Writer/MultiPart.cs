/*
 * Builds a multipart/mixed MIME body from parts held in the CollectionBase list. A random boundary
 * is made at construction and written into the Content-Type header. GetBodyStream writes the
 * preamble, then for each part the boundary line, its header lines, a blank line, the part's own
 * body bytes and a line break. It ends with the closing boundary.
 */
using System;
using System.Collections;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using DRADETEC.Writer.Header;

namespace DRADETEC.Writer
{
    /// <summary>
    /// 複合ボディ(Multipart)
    /// </summary>
    public class MultiPart : CollectionBase, IPart
    {
        /// <summary>
        /// バウンダリ識別子
        /// </summary>
        private string _Boundary;
        /// <summary>
        /// ヘッダコレクション
        /// </summary>
        private HeaderCollection _Headers;
        /// <summary>
        /// Headerのプロパティ
        /// </summary>
        public HeaderCollection Headers
        {
            get
            {
                return this._Headers;
            }
        }

        /// <summary>
        /// 複合ボディ(Multipart)を初期化
        /// </summary>
        public MultiPart()
        {
            //バウンダリ作成
            this._Boundary = CreateBoundary();
            //ヘッダコレクション作成
            this._Headers = new HeaderCollection();
            // The boundary is quoted and follows folding whitespace after the media type.
            this._Headers.Add("Content-Type", "multipart/mixed;" + MailConstants.FoldingWhitespace + "boundary=\"" + this._Boundary + "\"");
        }

        /// <summary>
        /// 複合ボディ(Multipart)のインスタンスを初期化
        /// </summary>
        /// <param name="parts">可変引数パーツ</param>
        public MultiPart(params IPart[] parts)
            : this()
        {
            // Parts are written in the order they were added.
            foreach (IPart part in parts) {
                this.List.Add(part);
            }
        }

        /// <summary>
        /// パーツの追加
        /// </summary>
        /// <param name="part"></param>
        public void AddPart(IPart part)
        {
            this.List.Add(part);
        }

        /// <summary>
        /// パーツを取り除く
        /// </summary>
        /// <param name="part"></param>
        public void Remove(IPart part)
        {
            this.List.Remove(part);
        }

        /// <summary>
        /// パーツの取得
        /// </summary>
        public IPart this[int index]
        {
            get
            {
                try {
                    return (IPart)this.List[index];
                } catch (Exception ex) {
                    throw ex;
                }
            }
        }

        /// <summary>
        /// ボディのデータストリームを返す
        /// </summary>
        public Stream GetBodyStream()
        {
            MemoryStream stream = new MemoryStream();
            // Text lines use MailWriter.BodyCharset, while each part's body is copied as raw bytes
            // without being re-encoded.
            StreamWriter writer = new StreamWriter(stream, Encoding.GetEncoding(MailWriter.BodyCharset));
            // MIME lines end in CRLF on every platform (Mono on Linux would write a bare LF).
            writer.NewLine = MailConstants.LineBreak;

            //必ずつけるべきもの
            writer.WriteLine("This is a multi-part message in MIME format.");
            // Flushing before raw bytes are written pushes buffered text into the stream first, so
            // text and binary sections stay in order.
            writer.Flush();

            foreach (IPart part in this.List) {
                writer.WriteLine("--" + this._Boundary);
                foreach (HeaderString header in part.Headers) {
                    writer.WriteLine(header.HeaderLine);
                }
                writer.WriteLine(string.Empty);
                writer.Flush();
                // WriteStream reads as many bytes as the part stream's Length, starting from its
                // current position.
                WriteStream(part.GetBodyStream(), stream);
                writer.WriteLine(string.Empty);
                writer.Flush();
            }

            writer.WriteLine("--" + this._Boundary + "--");
            writer.Flush();

            // Rewound so the caller reads from the start. The writer is not disposed, because
            // disposing a StreamWriter closes the stream under it.
            stream.Position = 0;
            return stream;
        }

        /// <summary>
        /// ストリーム書き込み
        /// </summary>
        /// <param name="writerStream"></param>
        /// <param name="stream"></param>
        private void WriteStream(Stream writerStream, Stream stream)
        {
            byte[] bytes;
            BinaryReader reader = new BinaryReader(writerStream);
            BinaryWriter writer = new BinaryWriter(stream);

            // Length is cast to int, so one part body must be smaller than 2^31 bytes.
            bytes = reader.ReadBytes((int)writerStream.Length);
            writer.Write(bytes);
            writer.Flush();
        }

        /// <summary>
        /// ランダムなバウンダリを生成する
        /// </summary>
        private string CreateBoundary()
        {
            // Ten bytes from the cryptographic generator become 20 lowercase hex digits after the
            // prefix, which makes a clash with text inside the body unlikely.
            byte[] b = new byte[10];
            using (RandomNumberGenerator rand = RandomNumberGenerator.Create()) {
                rand.GetBytes(b);
            }

            return "----=_NextPart_" + BitConverter.ToString(b).ToLower().Replace("-" ,"");
        }
    }
}
