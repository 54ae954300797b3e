/*
 * Sends NOOP as a background command (first base argument true), failing on a missing or non-OK
 * reply.
 */
namespace ImapCommands
{
    internal class NoopCommand : DataCommandBase
    {
        public NoopCommand() : base(true, false)
        {
        }
        protected override void ExecuteCommand()
        {
            string response = Exchange("NOOP ");
            Failed = Failed || response == null;
        }
    }
}
