namespace App.State
{
	class ConnectionContext
	{
		private ConnectionState FlagEnum;
		public ConnectionContext()
		{
			this.FlagEnum = new ConnectionState();
		}
	}
}
