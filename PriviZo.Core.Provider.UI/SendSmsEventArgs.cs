using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries the contact to send an SMS to.
    /// </summary>
    public class SendSmsEventArgs:EventArgs
    {
        public SendSmsEventArgs(object contact)
        {
            Contact = contact as Contact;
        }

        public Contact Contact { get; private set; }
    }
}
