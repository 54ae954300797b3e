using System.IO;

namespace DRADETEC.Writer
{
	/// <summary>
	/// メールのパート(ヘッダと本体)です。
	/// </summary>
	public interface IPart
	{
		DRADETEC.Writer.Header.HeaderCollection Headers { get; }

		Stream GetBodyStream();
	}

	/// <summary>
	/// 送信できる形のメールのデータを作ります。
	/// </summary>
	public interface IMailWriter
	{
		byte[] GetData();
	}

	/// <summary>
	/// 本文の文字セットです。
	/// </summary>
	public enum Charsets
	{
		JIS,
		ShiftJIS,
		UTF8,
	}

	/// <summary>
	/// 本文のContent-Transfer-Encodingです。Auto は文字セットから選びます。
	/// </summary>
	public enum ContentTransferEncodings
	{
		Auto,
		Bit7,
		Bit8,
		BASE64,
		QuotedPrintable,
	}
}
