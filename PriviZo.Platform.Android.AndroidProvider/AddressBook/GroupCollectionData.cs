/*
 * Adds groups to a collection that keeps every group in order. It also keeps a running split
 * between the lowest-ID group and all others.
 */
using System.Collections;
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    public partial class GroupCollection
    {
        /// <summary>
        /// 增加分组：id 最小的分组是“我的联系人”，其余为自定义分组
        /// </summary>
        public void Add(GroupInfo group)
        {
            _groupLst.Add(group);
            // Strict less-than, so a group with the same ID as the current lowest goes to the
            // custom groups.
            if (group.ID < minId)
            {
                // This demotes the previous holder when a lower ID arrives. Suppose 5 holds the
                // slot: adding 3 moves 5 into `_customGroups` and makes 3 the holder, and a later
                // 7 goes straight to custom.
                if (_groupMyContacts != null)
                    _customGroups.Add(_groupMyContacts);
                _groupMyContacts = group;
                minId = group.ID;
            }
            else
            {
                _customGroups.Add(group);
            }
        }

        /// <summary>
        /// The enumerator walks `_groupLst` in insertion order, including the lowest-ID group, not
        /// only the custom ones.
        /// </summary>
        public IEnumerator<GroupInfo> GetEnumerator()
        {
            return _groupLst.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _groupLst.GetEnumerator();
        }
    }
}
