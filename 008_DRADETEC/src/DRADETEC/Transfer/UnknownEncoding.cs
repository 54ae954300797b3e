/*
 * Handles a Content-Transfer-Encoding that is not recognised: decoding hands the bytes back
 * unchanged, while all three encoding methods throw, so such data can be read but never written in
 * this form.
 */
namespace DRADETEC.Transfer
{
    internal class UnknownEncoding : ITransferEncoder
    {
        byte[] ITransferEncoder.Decode(byte[] data)
        {
            return data;
        }
        string ITransferEncoder.EncodeLines(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        string ITransferEncoder.Encode(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        byte[] ITransferEncoder.EncodeLinesToBytes(byte[] data)
        {
            throw new System.Exception("未知のエンコード方式です");
        }

        string ITransferEncoder.EncodingName {
            get {
                // This is the text "null", not a null reference.
                return "null";
            }
        }
    }
}
