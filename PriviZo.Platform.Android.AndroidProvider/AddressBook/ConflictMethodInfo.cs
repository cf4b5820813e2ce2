/*
 * Holds one conflicting entry as a group, a group key, a type, a value and an untyped tag, each
 * filled through a set-only property that nothing in this class reads back.
 */
using System;
using PriviZo.Platform.Android.AndroidProvider.AddressBook.Utils;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    public class ConflictMethodInfo 
    {
        string group;
        string groupKey;
        string type;
        string value;
        object tag;

        public string Group
        {
            set { group = value; }
        }

        public string GroupKey
        {
            set { groupKey = value; }
        }

        public string Type
        {
            set { type = value; }
        }

        public string Value
        {
            // this.value is needed because the setter's implicit parameter is also named value.
            set { this.value = value; }
        }

        public object Tag
        {
            set { tag = value; }
        }
    }
}
