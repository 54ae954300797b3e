namespace DRADETEC.Transfer
{
	/// <summary>
	/// Content-Transfer-Encodingに必要なインターフェイスを定義します。
	/// </summary>
	internal interface ITransferEncoder
	{
		/// <summary>
		/// BinaryをStringにエンコードします。
		/// </summary>
		string Encode(byte[] data);

		/// <summary>
		/// エンコードされたBinaryをデコードします。
		/// </summary>
		byte[] Decode(byte[] data);

		/// <summary>
		/// BinaryをStringに行末をCRLFでエンコードします。
		/// </summary>
		string EncodeLines(byte[] data);

		/// <summary>
		/// Binaryを行末をCRLFでエンコードしてBinaryとして返します。
		/// </summary>
		byte[] EncodeLinesToBytes(byte[] data);

		/// <summary>
		/// 該当するContentTransferEncodingヘッダに対応した文字列を返します。
		/// </summary>
		string EncodingName { get; }
	}
}
