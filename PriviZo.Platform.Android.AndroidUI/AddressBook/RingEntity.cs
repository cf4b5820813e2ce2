using System;

namespace PriviZo.Platform.Android.AndroidUI.AddressBook
{
    /// <summary>
    /// A ring the contact can be given: its name in cmbRing and its Uri on the phone.
    /// </summary>
    public class RingEntity
    {
        private string _uri;
        private string _name;

        public string Uri
        {
            get { return _uri; }
            set { _uri = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }
    }
}
