/*
 * Event arguments for a contact conflict, holding the source contact, the aim contact and a
 * do-not-bother flag, each written only through a set-only property.
 */
using PriviZo.Platform.Android.AndroidProvider.AddressBook.Utils;
using System;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    public class ConflictEventArgs : EventArgs
    {
        bool doNotBother;
        ContactInfo source;
        ContactInfo aim;

        public bool DoNotBother
        {
            set { doNotBother = value; }
        }

        public ContactInfo Source
        {
            set { source = value; }
        }

        public ContactInfo Aim
        {
            set { aim = value; }
        }
    }
}
