/*
 * Stores the server-form mailbox name that ExecuteCommand quotes and sends with CREATE.
 */
namespace ImapCommands
{
	internal partial class CreateMailboxCommand : DataCommandBase
	{
		//作るメールボックスの名前(サーバー形式)
		private string encodedName;

		public CreateMailboxCommand(string encodedName)
			: base(false, true)
		{
			this.encodedName = encodedName;
		}
	}
}
