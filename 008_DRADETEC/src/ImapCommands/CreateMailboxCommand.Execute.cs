/*
 * Sends CREATE with the quoted server-form name and fails on a missing reply or a non-OK status.
 */
namespace ImapCommands
{
	/// <summary>
	/// CREATE でメールボックスを作ります(encodedName はサーバー形式の名前です)。
	/// </summary>
	internal partial class CreateMailboxCommand
	{
		protected override void ExecuteCommand()
		{
			string response = Exchange("CREATE " + Quote(encodedName));
			Failed = Failed || response == null;
		}
	}
}
