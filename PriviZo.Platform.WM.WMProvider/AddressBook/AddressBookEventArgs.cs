using System;

namespace PriviZo.Platform.WM.WMProvider.AddressBook
{
    /// <summary>
    /// This class provides data for the "ItemChanged" event handler.
    /// The properties of this class indicate what the change to the
    /// PIM item was, was it local or remote, its type, and object ID.
    /// </summary>
    public class AddressBookEventArgs : EventArgs
    {

        public PimItemChangeType ChangeType
        {
            set
            {
                mChangeType = value;
            }
        }

        public int OID
        {
            set
            {
                mOID = value;
            }
        }

        /// <summary>
        /// Until ChangeType is set, the change type defaults to the unknown remote change.
        /// </summary>
        private PimItemChangeType mChangeType = PimItemChangeType.PIM_ITEM_UNKNOW_REMOTE;
        /// <summary>
        /// Zero until OID is set, so an event raised without it reports OID 0.
        /// </summary>
        private int mOID = 0;

    }
}
