/*
 * Holds a mail's headers with one entry per name, compared case-insensitively. A repeated header
 * is chained onto the first entry of that name, and the indexer returns the decoded Data of the
 * whole chain.
 */
using System.Collections;

namespace DRADETEC.Reader.Header
{
	/// <summary>
	/// 受信したメールの HeaderString のコレクションです。同じ名前のヘッダはひとつにつながっています。
	/// </summary>
	public class HeaderCollection : CollectionBase
	{
		internal HeaderCollection()
		{
		}

		/// <summary>
		/// ヘッダを追加します。同じ名前のヘッダがあれば、そのレコードの後ろにつなげます。
		/// </summary>
		internal void Add(HeaderString header)
		{
			foreach (HeaderString item in this.List)
			{
				if (item.LowerName.Equals(header.LowerName))
				{
					item.AddRecord(header);
					return;
				}
			}
			List.Add(header);
		}

		/// <summary>
		/// 該当するヘッダのデコード済みのデータを返します。ないときは空の文字列です。
		/// </summary>
		/// <param name="HeaderCode">大文字小文字は関係ありません。</param>
		public string this[string HeaderCode]
		{
			get
			{
				HeaderCode = HeaderCode.ToLower();
				foreach (HeaderString item in this.List)
				{
					if (item.LowerName.Equals(HeaderCode))
						return item.Data;
				}
				// A missing header gives an empty string, never null.
				return string.Empty;
			}
		}
	}
}
