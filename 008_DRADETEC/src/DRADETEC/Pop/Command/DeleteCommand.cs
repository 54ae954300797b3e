/*
 * Sends POP3 DELE for one message and fails the command unless the reply starts with "+OK".
 */
namespace DRADETEC.Pop.Command
{
    internal class DeleteCommand : PopCommandBase
    {
        private readonly int messageNumber;
        public DeleteCommand(int messageNumber, bool background) : base(background, false)
        {
            this.messageNumber = messageNumber;
        }
        protected override void ExecuteCommand()
        {
            string response = SendReceive("DELE " + messageNumber.ToString(), "\r\n");
            // Once set, Failed stays true.
            Failed = Failed || !response.StartsWith("+OK");
        }
    }
}
