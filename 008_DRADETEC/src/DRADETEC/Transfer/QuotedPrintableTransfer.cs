/*
 * Implements quoted-printable with a configurable escape character, '=' by default. Encode escapes
 * every byte except ASCII letters, digits and the period, EncodeLines turns encoded CRLF pairs
 * back into real line breaks, and Decode reverses the escapes using a static 256-entry lookup
 * table.
 */
using System;
using System.Text;

namespace DRADETEC.Transfer
{
	/// <summary>
	/// Quoted-Printableのエンコードを行います。
	/// </summary>
	internal class QuotedPrintableTransfer : ITransferEncoder
	{
		byte[] ITransferEncoder.Decode(byte[] data)
		{
			// Output is never longer than the input, so the buffer is sized to the input and
			// trimmed to resultLen at the end.
			byte[] result = new byte[data.Length];

			int resultLen = 0;

			//修飾文字
			byte Mod = Convert.ToByte(QuotationMark);
			for(int i = 0; i < data.Length; i++ )
			{
				if(data[i] == Mod)
				{
					//文字化け回避
					if (data.Length <= i + 2 || (data[i + 1] == 0x0D) && data[i + 2] == 0x0A)
					{
						resultLen--;
					}
					else
					{
						// Each of the two following bytes indexes TranslateTable, giving first *
						// 16 + second; entries the static constructor doesn't set read as 0.
						result[resultLen] = (byte)(TranslateTable[data[i + 1]] * 16 + TranslateTable[data[i + 2]]);
					}
					i+=2;
				}
				else
				{
					result[resultLen] = data[i];
				}
				//参照アドレスを１つ進める
				resultLen++;
			}

			byte[] realResult = new byte[resultLen];
			for (int i = 0; i < resultLen; i++)
			{
				realResult[i] = result[i];
			}

			return realResult;
		}

		string ITransferEncoder.Encode(byte[] data)
		{
			StringBuilder result = new StringBuilder();

			byte Mod = Convert.ToByte(QuotationMark);

			foreach (byte item in data)
			{
				// 英数文字の場合はQPにしない
				if (0x30 <= item && item <= 0x39 || 0x41 <= item && item <= 0x5a || 0x61 <= item && item <= 0x7a || item==0x2E)
				{
					// Even a letter or digit is escaped when it equals the mark.
					if (item != Mod)
					{
						result.Append(Convert.ToChar(item));
						continue;
					}
				}
				// With the default mark a space, 0x20, becomes =20; hex digits are upper case.
				result.Append(QuotationMark + item.ToString("x2").ToUpper());
			}

			return result.ToString();
		}

		string ITransferEncoder.EncodeLines(byte[] data)
		{
			string result = ((ITransferEncoder)this).Encode(data);
			
			result = result.Replace("=0D=0A", "\r\n");

			return result;
		}

		/// <summary>
		/// Binaryを行末をCRLFでエンコードしてBinaryとして返します。
		/// </summary>
		byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
		{
			 return Encoding.ASCII.GetBytes(((ITransferEncoder)this).EncodeLines(data));
		}

		/// <summary>
		/// 該当するContentTransferEncodingヘッダに対応した文字列を返します。
		/// </summary>
		string ITransferEncoder.EncodingName
		{
			get { return "quoted-printable"; }
		}

		private static byte[] TranslateTable;

		private char QuotationMark;

		/// <summary>
		/// 静的プロパティの初期化を行います。
		/// </summary>
		static QuotedPrintableTransfer()
		{
			TranslateTable = new byte[256];
			TranslateTable[0x30] = 00;
			TranslateTable[0x31] = 0x01;
			TranslateTable[0x32] = 0x02;
			TranslateTable[0x33] = 0x03;
			TranslateTable[0x34] = 0x04;
			TranslateTable[0x35] = 0x05;
			TranslateTable[0x36] = 0x06;
			TranslateTable[0x37] = 0x07;
			TranslateTable[0x38] = 0x08;
			TranslateTable[0x39] = 0x09;
			TranslateTable[0x41] = 0x0a;
			TranslateTable[0x42] = 0x0b;
			TranslateTable[0x43] = 0x0c;
			TranslateTable[0x44] = 0x0d;
			TranslateTable[0x45] = 0x0e;
			TranslateTable[0x46] = 0x0f;
			TranslateTable[0x61] = 0x0a;
			TranslateTable[0x62] = 0x0b;
			TranslateTable[0x63] = 0x0c;
			TranslateTable[0x64] = 0x0d;
			TranslateTable[0x65] = 0x0e;
			TranslateTable[0x66] = 0x0f;
		}

		public QuotedPrintableTransfer(char modecharactor)
		{
			this.QuotationMark = modecharactor;
		}

		public QuotedPrintableTransfer()
			:
			this('=')
		{
		}
	}
}
