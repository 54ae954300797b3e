/*
 * Passes bytes through unchanged in Decode and in EncodeLinesToBytes, the path
 * TextPart.GetBodyStream uses; the string-returning Encode and EncodeLines throw instead.
 */
using System;

namespace DRADETEC.Transfer
{
	/// <summary>
	/// 8bitのエンコードを行います。
	/// </summary>
	internal class EightBitTransfer : ITransferEncoder
	{
		byte[] ITransferEncoder.Decode(byte[] data)
		{
			return data;
		}

		string ITransferEncoder.Encode(byte[] data)
		{
			throw new Exception("8Bitでのエンコードは処理できません。");
		}

		string ITransferEncoder.EncodeLines(byte[] data)
		{
			throw new Exception("8Bitでのエンコードは処理できません。");
		}

		byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
		{
			return data;
		}

		string ITransferEncoder.EncodingName
		{
			get { return "8bit"; }
		}
	}
}
