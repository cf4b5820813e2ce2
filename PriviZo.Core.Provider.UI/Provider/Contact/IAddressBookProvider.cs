using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Contact
{
    /// <summary>
    /// 通讯录数据: the phone's contacts and groups, handed to the screens by the caller
    /// (IApplication.GetProvider&lt;IAddressBookProvider&gt;()).
    /// </summary>
    public interface IAddressBookProvider : IProvider
    {
        /// <summary>
        /// All contacts, each with its GroupIdList.
        /// </summary>
        List<UI.Contact> GetContacts();

        List<ContactGroup> GetGroups();

        /// <summary>
        /// Adds the contact; false when it could not be added.
        /// </summary>
        bool AddContact(UI.Contact contact);

        /// <summary>
        /// Deletes the contact; false when it could not be deleted.
        /// </summary>
        bool DeleteContact(UI.Contact contact);
    }
}
