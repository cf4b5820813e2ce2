/*
 * Keeps a general group list, a list of custom groups and a my-contacts group; the constructor
 * creates both lists, so CustomGroups is non-null right after construction while GroupMyContacts
 * starts null.
 */
using System.Collections.Generic;
using System.Collections;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    public partial class GroupCollection : System.Collections.Generic.IEnumerable<GroupInfo>
    {
        public GroupCollection()
        {
            _groupLst = new List<GroupInfo>();
            _customGroups = new List<GroupInfo>();
        }

        public GroupInfo GroupMyContacts
        {
            get { return _groupMyContacts; }
        }

        public List<GroupInfo> CustomGroups
        {
            get { return _customGroups; }
        }

        List<GroupInfo> _groupLst = null;

        private GroupInfo _groupMyContacts = null;

        private List<GroupInfo> _customGroups = null;
        /// <summary>
        /// Seeded with int.MaxValue, the largest int, so any id compared with it is less than or
        /// equal to it.
        /// </summary>
        int minId = int.MaxValue;
    }
}
