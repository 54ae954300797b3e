/*
 * Base for POP commands that hands both flags unchanged to NetworkClientBase and fixes the CRLF
 * line ending and the CRLF.CRLF end-of-data marker.
 */
using DRADETEC.Net;

namespace DRADETEC.Pop.Command
{
	/// <summary>
	/// 送受信処理を行います
	/// </summary>
	internal abstract class PopCommandBase : App.Common.NetworkClientBase
	{
		//改行コード
		protected const string LineEnding = "\r\n";
		//サーバーからメールパケットが終了したという値
		protected const string DataTerminator = "\r\n.\r\n";

		public PopCommandBase(bool IsListen, bool IsHost)
			: base(IsListen, IsHost)
		{
		}
	}
}
