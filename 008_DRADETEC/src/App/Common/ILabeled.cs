namespace App.Common
{
	/// <summary>
	/// 接続の最初のコマンドです。サーバーが最初に送る一行(挨拶)を保持します。
	/// </summary>
	internal interface ILabeled
	{
		string Line { get; }
	}
}
