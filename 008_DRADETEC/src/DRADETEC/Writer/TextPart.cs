/*
 * Represents one plain-text body part: it keeps the text, the charset and the transfer encoding,
 * and mirrors the last two into Content-Type and Content-Transfer-Encoding headers in its own
 * HeaderCollection. Setting Charset rewrites Content-Type and, when the encoding is Auto, also
 * picks the encoder again; setting ContentTransferEncoding picks the matching ITransferEncoder and
 * rewrites its header. GetBodyStream turns the text into bytes with the charset and runs them
 * through that encoder's EncodeLinesToBytes.
 */
using System;
using System.Text;
using System.IO;

namespace DRADETEC.Writer
{
	/// <summary>
	/// テキスト本体のパートです。
	/// </summary>
	public class TextPart : IPart
	{
		private string text;
		private Charsets charset;
		private DRADETEC.Transfer.ITransferEncoder transfer;
		private ContentTransferEncodings enc;
		DRADETEC.Writer.Header.HeaderCollection headerCollection;

		/// <summary>
		/// メール本文のコンテント転送エンコードを指定します。
		/// </summary>
		public ContentTransferEncodings ContentTransferEncoding
		{
			get
			{
				return enc;
			}
			set
			{
				this.enc = value;

				// A value matching no case leaves the previous encoder in place, and its name is
				// written to the header again.
				switch (enc)
				{
					case ContentTransferEncodings.Bit7:
						transfer = new DRADETEC.Transfer.SevenBitTransfer();
						break;
					case ContentTransferEncodings.Bit8:
						transfer = new DRADETEC.Transfer.EightBitTransfer();
						break;
					case ContentTransferEncodings.BASE64:
						transfer = new DRADETEC.Transfer.Base64Transfer();
						break;
					case ContentTransferEncodings.QuotedPrintable:
						transfer = new DRADETEC.Transfer.QuotedPrintableTransfer();
						break;
					case ContentTransferEncodings.Auto:
						// Auto depends on the charset already set: ShiftJIS or UTF8 give base64,
						// JIS and any other value give 7bit.
						transfer = GetContentTransferEncoding(charset);
						break;
				}
				//ヘッダ内容にTrasnferを設定
				this.headerCollection.Add("Content-Transfer-Encoding", transfer.EncodingName);
			}
		}

		/// <summary>
		/// 拡張ヘッダを指定します。
		/// </summary>
		public DRADETEC.Writer.Header.HeaderCollection Headers
		{
			get
			{
				return this.headerCollection;
			}
		}

		/// <summary>
		/// メール本文を指定します。
		/// </summary>
		public string MainText
		{
			get
			{
				return text;
			}
			set
			{
				text = value;
			}
		}

		/// <summary>
		/// メール本文をエンコードする文字セットを指定します。
		/// </summary>
		public Charsets Charset
		{
			get
			{
				return charset;
			}
			set
			{
				charset = value;
				switch (charset)
				{
					case Charsets.ShiftJIS:
						headerCollection.Add("Content-Type", "text/plain;" + MailConstants.FoldingWhitespace + "charset=Shift_JIS");
						break;
					case Charsets.UTF8:
						headerCollection.Add("Content-Type", "text/plain;" + MailConstants.FoldingWhitespace + "charset=utf-8");
						break;
					case Charsets.JIS:
					default:
						headerCollection.Add("Content-Type", "text/plain;" + MailConstants.FoldingWhitespace + "charset=iso-2022-jp");
						break;
				}

				// Only under Auto does a charset change alter the encoder; an explicitly chosen
				// encoding stays as it is.
				if (enc == ContentTransferEncodings.Auto)
				{
					transfer = GetContentTransferEncoding(charset);
					headerCollection.Add("Content-Transfer-Encoding", transfer.EncodingName);
				}
			}
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		public TextPart()
			: this(string.Empty, Charsets.JIS, ContentTransferEncodings.Auto)
		{
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		/// <param name="Text">メール本文のテキストを指定します。</param>
		public TextPart(string Text)
			: this(Text, Charsets.JIS, ContentTransferEncodings.Auto)
		{
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		/// <param name="Text">メール本文のテキストを指定します。</param>
		/// <param name="Charset">メール本文をエンコードする文字セットを指定します。</param>
		public TextPart(string Text, Charsets Charset)
			: this(Text, Charset, ContentTransferEncodings.Auto)
		{
		}

		/// <summary>
		/// 初期化します。
		/// </summary>
		/// <param name="Text">メール本文のテキストを指定します。</param>
		/// <param name="Charset">メール本文をエンコードする文字セットを指定します。</param>
		/// <param name="ContentTransferEncoding">メール本文のコンテント転送エンコードを指定します。</param>
		public TextPart(string Text, Charsets Charset, ContentTransferEncodings ContentTransferEncoding)
		{
			this.text = Text;
			// The collection must exist before the property setters below, since both write
			// headers; Charset is set first so that Auto in the second setter sees the requested
			// charset.
			headerCollection = new DRADETEC.Writer.Header.HeaderCollection();

			this.Charset = Charset;
			this.ContentTransferEncoding = ContentTransferEncoding;
		}

		/// <summary>
		/// 本文をエンコードしてストリームとして返します。
		/// </summary>
		public Stream GetBodyStream()
		{
			MemoryStream ms = new MemoryStream();
			Encoding charset;
			switch (this.charset)
			{
				case Charsets.ShiftJIS:
					charset = Encoding.GetEncoding("sjis");
					break;
				case Charsets.UTF8:
					charset = Encoding.GetEncoding("utf-8");
					break;
				case Charsets.JIS:
				default:
					charset = Encoding.GetEncoding("iso-2022-jp");
					break;
			}
			BinaryWriter bw = new BinaryWriter(ms);
			// For example, JIS under Auto produces iso-2022-jp bytes that SevenBitTransfer passes
			// through unchanged.
			bw.Write(transfer.EncodeLinesToBytes(charset.GetBytes(this.text)));
			bw.Flush();
			// Rewound so the caller reads the encoded body from its first byte; the part does not
			// keep a reference to the stream.
			ms.Position = 0;

			return ms;
		}

		/// <summary>
		/// 文字コードから、適したエンコード方式が取得できます。
		/// </summary>
		private Transfer.ITransferEncoder GetContentTransferEncoding(Charsets Charset)
		{
			Charsets cs = Charset;
			switch (cs)
			{
				case Charsets.ShiftJIS:
				case Charsets.UTF8:
					return new DRADETEC.Transfer.Base64Transfer();
				case Charsets.JIS:
				default:
					return new DRADETEC.Transfer.SevenBitTransfer();
			}
		}
	}
}
