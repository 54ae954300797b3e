namespace ImapCommands
{
	internal partial class SelectMailboxCommand : DataCommandBase
	{
		//タグの取得
		private string TagName;

		public SelectMailboxCommand(string TagName)
			: base(false, true)
		{
			this.TagName = TagName;
		}
	}
}
