namespace DRADETEC.Writer
{
	/// <summary>
	/// メールを作るときの設定です。
	/// </summary>
	public class MailWriter
	{
		/// <summary>
		/// 本体のテキストに使う文字セットの名前です。
		/// </summary>
		public static string BodyCharset = MailConstants.DefaultCharsetName;
	}
}
