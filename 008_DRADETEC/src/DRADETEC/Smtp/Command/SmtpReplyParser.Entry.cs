/*
 * Collects one reply code's text, joining each appended line directly onto the earlier text with
 * no separator.
 */
namespace DRADETEC.Smtp.Command
{
	internal partial class SmtpReplyParser
	{
		private partial class ReplyEntry
		{
			/// <summary>
			/// この応答コードの行のテキスト(複数行ならつなげたもの)です。
			/// </summary>
			public string Text
			{
				get { return text; }
			}

			public void AppendText(string line)
			{
				text += line;
			}
		}
	}
}
