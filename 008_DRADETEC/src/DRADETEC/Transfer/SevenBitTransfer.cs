/*
 * Leaves bytes unchanged in Decode and EncodeLinesToBytes, while Encode and EncodeLines both only
 * turn the bytes into an ASCII string, with no line wrapping.
 */
using System.Text;

namespace DRADETEC.Transfer
{
	/// <summary>
	/// 7bitのエンコードを行います。
	/// </summary>
	internal class SevenBitTransfer : ITransferEncoder
	{

		byte[] ITransferEncoder.Decode(byte[] data)
		{
			return data;
		}

		string ITransferEncoder.Encode(byte[] data)
		{
			return Encoding.ASCII.GetString(data);
		}

		/// <summary>
		/// 7bitでエンコードします。
		/// </summary>
		string ITransferEncoder.EncodeLines(byte[] data)
		{
			string result = Encoding.ASCII.GetString(data);
			return result;
		}

		byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
		{
			return data;
		}

		string ITransferEncoder.EncodingName 
		{
			get { return "7bit"; }
		}
	}
}
