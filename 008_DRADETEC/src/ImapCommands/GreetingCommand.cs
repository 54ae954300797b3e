/*
 * Reads the server's greeting without sending anything, because Exchange with a null command reads
 * exactly one untagged line. The text is exposed both as Greeting and through ILabeled.Line.
 */
namespace ImapCommands
{
    internal class GreetingCommand : DataCommandBase, App.Common.ILabeled
    {
        private string greeting;
        public string Greeting {
            get {
                return greeting;
            }
        }
        string App.Common.ILabeled.Line {
            get {
                return greeting;
            }
        }
        public GreetingCommand() : base(false, false)
        {
        }
        protected override void ExecuteCommand()
        {
            try
            {
                greeting = Exchange((string)null, (string)null);
            }
            catch (DRADETEC.Net.ConnectionException)
            {
                // A connection error while reading the greeting marks the command failed instead
                // of throwing.
                Failed = true;
                return;
            }
            // Failed is assigned directly from whether a greeting arrived, since Exchange sets no
            // status when nothing is sent.
            Failed = greeting == null;
        }
    }
}
