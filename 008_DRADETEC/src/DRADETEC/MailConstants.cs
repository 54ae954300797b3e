/*
 * Shared mail constants and helpers. Static field initializers run in declaration order before the
 * static constructor, so DefaultEncoding is built from DefaultCharsetName and the address pattern
 * is completed before any member is used.
 */
using System;
using System.Text;

namespace DRADETEC
{
	/// <summary>
	/// TKMPクラス内で使用する共通の関数や、定数などを定義します。
	/// </summary>
	internal class MailConstants
	{
		//メールアドレスを正規表現で表す定数文字列
		//--RFC準拠のメールアドレス--
		private const string LocalPartChars = @"\w!#\$%&'\*\+\-/=\?\^_`\{\|\}\~";
		private const string QuotedPartChars = @"\w!#\$%&'\*\+\-/=\?\^_`\{\|\}\~\(\)\<\>\[\]:;@\.";
		const string QuotedString = "\"([" + QuotedPartChars + @"]|\\ |\\""|\\\\)*""";
		

		/// <summary>
		/// 文字コードのjisをデフォルトのエンコードとする
		/// </summary>
		internal static string DefaultCharsetName = "iso-2022-jp";

		/// <summary>
		/// Built once from the name; assigning DefaultCharsetName later does not change this
		/// Encoding.
		/// </summary>
		internal static Encoding DefaultEncoding = Encoding.GetEncoding(DefaultCharsetName);

		/// <summary>
		/// ヘッダ内のデータ部分をTABで区切る文字列
		/// </summary>
		internal static string FoldingWhitespace = "\t";

		/// <summary>
		/// 改行に使用する文字列を定義します。
		/// </summary>
		internal static string LineBreak = "\r\n";

		//--メールアドレスの正規表現--
		private static string AddressPattern = @"^([_MAS_]+(\.[_MAS_]+)*|_MASQ_)@[\w-]+(\.[\w-]+)+";

		/// <summary>
		/// "名前: 値" の形の行を最初の区切り文字で分けます。値の先頭の空白は除きます。区切り文字がなければ値は空です。
		/// </summary>
		internal static void SplitPair(ref string line, char separator, out string name, out string value)
		{
			// Only the first separator splits: with ':' the line "Subject:  a:b" gives name
			// "Subject" and value "a:b", while "abc " with no separator gives "abc" and an empty
			// value.
			int index = line.IndexOf(separator);
			if (index < 0)
			{
				name = line.Trim();
				value = string.Empty;
				return;
			}
			name = line.Substring(0, index).Trim();
			value = line.Substring(index + 1).TrimStart(' ', '\t');
		}

		/// <summary>
		/// 初期化処理を行います。
		/// </summary>
		static MailConstants()
		{
			AddressPattern = AddressPattern.Replace("_MAS_", LocalPartChars);
			AddressPattern = AddressPattern.Replace("_MASQ_", QuotedString);
		}
	}
}
