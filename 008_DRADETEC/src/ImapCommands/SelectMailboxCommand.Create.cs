namespace ImapCommands
{
	/// <summary>
	/// CREATE でメールボックスを作ります(TagName はサーバー形式の名前です)。
	/// </summary>
	internal partial class SelectMailboxCommand
	{
		protected override void ExecuteCommand()
		{
			string response = Exchange("CREATE " + Quote(TagName));
			Failed = Failed || response == null;
		}
	}
}
