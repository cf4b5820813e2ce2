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
            get { return doNotBother; }
            set { doNotBother = value; }
        }

        public ContactInfo Source
        {
            get { return source; }
            set { source = value; }
        }

        public ContactInfo Aim
        {
            get { return aim; }
            set { aim = value; }
        }
    }
}
