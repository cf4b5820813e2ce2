/*
 * Pairs a ringtone display name with its uri; both constructors are internal, so only this
 * assembly can create instances.
 */
using System;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook.Utils
{
    public class RingInfo 
    {
        string displayName;
        string uri;

        internal RingInfo()
        {
        }

        /// <summary>
        /// Chains to the empty constructor, then stores both values.
        /// </summary>
        internal RingInfo(string display, string uri):this()
        {
            displayName = display;
            // this.uri keeps the field apart from the parameter of the same name.
            this.uri = uri;
        }

        public string Uri
        {
            set { uri = value; }
        }

        public string DisplayName
        {
            set { displayName = value; }
        }
    }
}
