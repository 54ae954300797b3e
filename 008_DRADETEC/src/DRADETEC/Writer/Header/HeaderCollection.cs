/*
 * Stores mail headers with at most one entry per name through its Add overloads, comparing the
 * lower-cased lookup name with each entry's LowerName. Every public Add builds a HeaderString and
 * funnels into the private Add, which passes the data for a repeated name to the existing entry's
 * SetData with the chosen Encoding instead of adding a duplicate; without a charset,
 * MailConstants.DefaultEncoding is used.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Text;

namespace DRADETEC.Writer.Header
{
	/// <summary>
	/// HeaderStringのコレクションです。
	/// </summary>
	public class HeaderCollection : CollectionBase
	{
		/// <summary>
		/// 初期化します。
		/// </summary>
		public HeaderCollection()
			:
			base()
		{
		}

		/// <summary>
		/// ヘッダとデータを追加します。
		/// </summary>
		internal void Add(HeaderString Data)
		{
			Add(Data, MailConstants.DefaultEncoding);
		}

		/// <summary>
		/// ヘッダとデータを追加します。
		/// </summary>
		/// <param name="EncodeCharset">Dataのエンコードに使用するキャラクターセットを指定します。</param>
		internal void Add(HeaderString Data, string EncodeCharset)
		{
			// GetEncoding throws for an unknown charset name, before anything is stored.
			System.Text.Encoding enc = System.Text.Encoding.GetEncoding(EncodeCharset);

			Add(Data, enc);
		}

		/// <summary>
		/// ヘッダとデータを追加します。
		/// </summary>
		/// <param name="Encoding">Dataのエンコードに使用するエンコードを指定します。</param>
		private void Add(HeaderString Data, Encoding Encoding)
		{
			//既に入っているかどうか
			HeaderString item = HeaderItem(Data.Name);
			if (item != null)
			{
				//文字列の結合
				item.SetData(Data.Data, Encoding);
				return;
			}

			// List.Add goes through CollectionBase, so a new header lands at the end and insertion
			// order is kept.
			List.Add(Data);
		}

		/// <summary>
		/// ヘッダとデータを追加します。
		/// </summary>
		public void Add(string Name, string Data)
		{
			Add(new HeaderString(Name, Data));
		}

		/// <summary>
		/// ヘッダとデータを追加します。
		/// </summary>
		/// <param name="EncodeCharset">Dataのエンコードに使用するキャラクターセットを指定します。</param>
		public void Add(string Name, string Data, string EncodeCharset)
		{
			Add(new HeaderString(Name, Data, EncodeCharset), EncodeCharset);
		}

		/// <summary>
		/// 該当するヘッダのHeaderStringを返します。
		/// </summary>
		/// <param name="HeaderCode">大文字小文字は関係ありません。</param>
		public HeaderString HeaderItem(string HeaderCode)
		{
			HeaderCode = HeaderCode.ToLower();

			foreach (HeaderString item in this.List)
			{
				if (item.LowerName.Equals(HeaderCode))
					return item;
			}
			
			return null;
		}

		/// <summary>
		/// 該当するヘッダのデータを返します。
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
				// An unknown name gives null rather than throwing, as HeaderItem does.
				return null;
			}
		}

	}
}
