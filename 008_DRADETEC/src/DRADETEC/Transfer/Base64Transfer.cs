/*
 * Implements base64 for ITransferEncoder: decoding tolerates line breaks and a ragged length, and
 * EncodeLines wraps the output into CRLF-terminated lines of 76 characters.
 */
using System;
using System.Text;

namespace DRADETEC.Transfer
{
	/// <summary>
	/// BASE64のエンコードを行います。
	/// </summary>
	internal class Base64Transfer : ITransferEncoder
	{
		byte[] ITransferEncoder.Decode(byte[] data)
		{
			string b64 = Encoding.ASCII.GetString(data);
			b64 = b64.Replace("\r", "").Replace("\n", "");
			if (b64.Length == 0)
			{
				return new byte[] { };
			}
			//余計な文字があれば削っていく
			while(b64.Length % 4 != 0)
				b64 = b64.Substring(0, b64.Length-1);
			
			try
			{
				return System.Convert.FromBase64String(b64);
			}
			catch
			{
				// If the text still isn't valid base64, its ASCII bytes are returned instead of
				// throwing.
				return System.Text.Encoding.ASCII.GetBytes(b64);
			}
		}


		/// <summary>
		/// byte[]を文字コードに依存しない文字列に変換します
		/// </summary>
		string ITransferEncoder.Encode(byte[] data)
		{
			return System.Convert.ToBase64String(data);
		}

		/// <summary>
		/// 76文字ごとにCRLFで改行しながらBase64エンコードします。
		/// </summary>
		string ITransferEncoder.EncodeLines(byte[] data)
		{

			StringBuilder sb = new StringBuilder();
			string base64 = System.Convert.ToBase64String(data);

			//76文字に改行を付与
			for(int i = 0; i < base64.Length; i+=76)
			{
				// The final line also gets CRLF: 100 characters become 76 + CRLF + 24 + CRLF, and
				// empty input yields an empty string.
				if (base64.Length - i < 76)
				{
					sb.Append(base64.Substring(i));	
					sb.Append("\r\n");
				}
				else
				{
					sb.Append(base64.Substring(i, 76));
					sb.Append("\r\n");
				}
			}
			return sb.ToString();
		}

		byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
		{
			return Encoding.ASCII.GetBytes(((ITransferEncoder)this).EncodeLines(data));
		}

		/// <summary>
		/// 該当するContentTransferEncodingヘッダに対応した文字列を返します。
		/// </summary>
		string ITransferEncoder.EncodingName 
		{
			get { return "base64"; }
		}
	}
}
