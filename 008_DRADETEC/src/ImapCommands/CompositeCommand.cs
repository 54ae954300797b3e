/*
 * Runs a fixed list of commands as one command on the same transmitter and timeout, relaying each
 * child's send and receive notifications through its own events so listeners on the group see
 * every step.
 */
namespace ImapCommands
{
    internal class CompositeCommand : DataCommandBase
    {
        private DataCommandBase[] commands;
        public CompositeCommand(bool background, bool option, params DataCommandBase[] commands) : base(background, option)
        {
            this.commands = commands;
        }
        private void ForwardMessage(object sender, DRADETEC.Net.MessageArgs args)
        {
            RaiseMessage(args);
        }
        private void ForwardResponse(object sender, DRADETEC.Net.MessageArgs args)
        {
            RaiseResponse(args);
        }
        protected override void ExecuteCommand()
        {
            // The commands run in order on the same stream; the first failure ends the group.
            foreach (DataCommandBase command in commands)
            {
                // Handlers are attached only for the length of this child's run.
                command.MessageSent += new DRADETEC.Net.MessageSendHandler(ForwardMessage);
                command.MessageReceived += new DRADETEC.Net.MessageReceiveHandler(ForwardResponse);
                try
                {
                    command.Run(commandTransmitter, TimeoutSeconds);
                }
                finally
                {
                    // Removal runs in finally so a child that throws is not left subscribed; a
                    // freshly made delegate still matches because delegates compare by target and
                    // method.
                    command.MessageSent -= new DRADETEC.Net.MessageSendHandler(ForwardMessage);
                    command.MessageReceived -= new DRADETEC.Net.MessageReceiveHandler(ForwardResponse);
                }
                if (command.IsFailed)
                {
                    // The group's own failure flag is set here, because a child's Failed is
                    // separate from this command's.
                    Failed = true;
                    return;
                }
            }
        }
    }
}
