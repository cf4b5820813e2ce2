using System;

namespace PriviZo.Platform.Android.AndroidUI.AddressBook
{
    /// <summary>
    /// Both properties are write-only; values cannot be read back here.
    /// </summary>
    public class RingEntity
    {
        private string _uri;
        private string _name;

        public string Uri
        {
            set { _uri = value; }
        }

        public string Name
        {
            set { _name = value; }
        }
    }
}
