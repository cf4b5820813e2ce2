using System;
using System.Collections.Generic;

namespace PriviZo.Core.Provider.Contact
{
    /// <summary>
    /// The contacts just added (by an import), for the subscribers that refresh after it.
    /// </summary>
    public class AddContactParamEventArgs : EventArgs
    {
        public AddContactParamEventArgs(List<UI.Contact> contacts)
        {
            Contacts = contacts;
        }

        public List<UI.Contact> Contacts { get; private set; }
    }
}
