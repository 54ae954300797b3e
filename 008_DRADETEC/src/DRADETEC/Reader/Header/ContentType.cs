/*
 * Pulls an attachment's file name and transfer encoding from a part's headers. Parameter scans a
 * header for one named parameter and hands each matching piece to a HeaderCollector. The collector
 * orders those pieces and decodes them into one value.
 */
using System.Text.RegularExpressions;

namespace DRADETEC.Reader.Header
{
	/// <summary>
	/// 添付ファイルのパートの名前と Content-Transfer-Encoding です。
	/// </summary>
	internal class ContentType
	{
		private static readonly Regex parameterPattern = new Regex("; *(?<name>[^=*; ]+)(\\*(?<order>\\d+))?(?<encoded>\\*)?=(\"(?<value>[^\"]*)\"|(?<value>[^; ]*))");

		public readonly string FileName;
		public readonly string Encoding;

		/// <param name="contentType">Content-Type ヘッダ(エンコードを残したもの)</param>
		/// <param name="disposition">Content-Disposition ヘッダ(エンコードを残したもの)</param>
		/// <param name="transferEncoding">Content-Transfer-Encoding ヘッダ</param>
		internal ContentType(string contentType, string disposition, string transferEncoding)
		{
			Encoding = transferEncoding.Trim();
			// The Content-Disposition filename wins, Content-Type name is used only when it is
			// absent, and with neither FileName is null.
			FileName = Parameter(disposition, "filename") ?? Parameter(contentType, "name");
		}

		/// <summary>
		/// ヘッダのパラメータの値です。RFC 2231 の分割と文字セットの指定は HeaderCollector で戻します。ないときは null です。
		/// </summary>
		private static string Parameter(string header, string name)
		{
			HeaderCollector collector = new HeaderCollector(name);
			bool found = false;
			// Tabs become spaces because the pattern only allows spaces after each semicolon.
			foreach (Match match in parameterPattern.Matches(header.Replace("\t", " ")))
			{
				if (match.Groups["name"].Value.ToLower() == collector.fieldName)
				{
					// For an RFC 2231 piece such as filename*1*=..., order is 1; an unnumbered
					// parameter counts as order 0.
					int order = match.Groups["order"].Success ? int.Parse(match.Groups["order"].Value) : 0;
					collector.AddPart(new HeaderPart(order, match.Groups["encoded"].Success, match.Groups["value"].Value));
					found = true;
				}
			}
			return found ? collector.Combine() : null;
		}
	}
}
