/*
 * Keeps a list of Mailbox objects and returns the stored one whose server-form name equals the
 * requested name. Otherwise it creates and stores a new one. A nested filter object carries the
 * name into the List.Find predicate.
 */
namespace App.State
{
    internal partial class MailboxPool
    {
        /// <summary>
        /// Lookups scan this list in order, and the first match wins.
        /// </summary>
        private System.Collections.Generic.List<DRADETEC.Net.Mailbox> mailboxes;
        public MailboxPool()
        {
            mailboxes = new System.Collections.Generic.List<DRADETEC.Net.Mailbox>();
        }
        public DRADETEC.Net.Mailbox GetMailbox(string name)
        {
            DRADETEC.Net.Mailbox mailbox;
            // The filter holds the name so that its Matches method can serve as the Predicate.
            // Find returns null when nothing matches.
            MailboxPool.MailboxNameFilter filter = new MailboxPool.MailboxNameFilter();
            filter.name = name;
            // When no stored mailbox matches, a new one is created and stored, so the pool only
            // grows.
            mailbox = mailboxes.Find(new System.Predicate<DRADETEC.Net.Mailbox>(filter.Matches));
            if (mailbox == null)
            {
                mailbox = new DRADETEC.Net.Mailbox();
                mailboxes.Add(mailbox);
            }
            return mailbox;
        }
        private sealed partial class MailboxNameFilter
        {
            public string name;
            public MailboxNameFilter()
            {
            }
        }
    }
}
