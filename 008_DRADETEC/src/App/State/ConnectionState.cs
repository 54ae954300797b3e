/*
 * Records the UIDVALIDITY of the selected mailbox; -1 means none.
 */
namespace App.State
{
	class ConnectionState
	{
		int currentId;
		public int CurrentId
		{
			get { return currentId; }
			set { currentId = value; }
		}
		public ConnectionState()
		{
			this.CurrentId = -1;
		}
	}
}
