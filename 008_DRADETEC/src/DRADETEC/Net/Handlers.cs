namespace DRADETEC.Net
{
	/// <summary>
	/// サーバーからメッセージを受信したときに呼び出されます。
	/// </summary>
	public delegate void MessageReceiveHandler(object sender, MessageArgs e);

	/// <summary>
	/// サーバーへメッセージを送信したときに呼び出されます。
	/// </summary>
	public delegate void MessageSendHandler(object sender, MessageArgs e);

	/// <summary>
	/// データの受信が進んだときに呼び出されます。
	/// </summary>
	public delegate void DataReceiveHandler(object sender, DataReceiveArgs e);

	/// <summary>
	/// データの送信が進んだときに呼び出されます。
	/// </summary>
	public delegate void DataForwardHandler(object sender, DataForwardArgs e);

	/// <summary>
	/// サーバーの証明書を検証するときに呼び出されます。
	/// </summary>
	public delegate void CertificateValidationHandler(object sender, CertificateValidationArgs e);
}
