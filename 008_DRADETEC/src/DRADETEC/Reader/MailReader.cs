using System.IO;
using DRADETEC.Reader.Header;

namespace DRADETEC.Reader
{
	/// <summary>
	/// メール(またはヘッダだけ)のストリームからヘッダを読み取ります。
	/// </summary>
	public class MailReader
	{
		private HeaderCollection headers;

		/// <summary>
		/// 読み取ったヘッダです。名前(大文字小文字は関係ありません)でデコード済みの値が得られます。
		/// </summary>
		public HeaderCollection HeaderCollection
		{
			get { return headers; }
		}

		/// <summary>
		/// 最初の空行までのヘッダを読み取ります。折り返した行はつなげ、同じ名前のヘッダはひとつにまとめます。
		/// </summary>
		/// <param name="Source">メールのストリーム。null ならヘッダは空です(ヘッダの受信に失敗したメール)。</param>
		/// <param name="Option">The program passes True and False on the same kinds of stream; the header is read the same way either way.</param>
		public MailReader(Stream Source, bool Option)
		{
			headers = new HeaderCollection();
			if (Source == null)
			{
				return;
			}
			// Latin-1 keeps every byte as one char, so encoded words and raw JIS escapes reach HeaderString as sent.
			StreamReader reader = new StreamReader(Source, System.Text.Encoding.GetEncoding(28591));
			HeaderString current = null;
			string line;
			while ((line = reader.ReadLine()) != null && line.Length != 0)
			{
				if ((line[0] == ' ' || line[0] == '\t') && current != null)
				{
					current.AddLine(line);
					continue;
				}
				current = new HeaderString(line);
				headers.Add(current);
			}
		}
	}
}
