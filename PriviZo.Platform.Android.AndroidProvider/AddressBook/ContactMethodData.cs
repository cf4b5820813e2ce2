/*
 * Holds the contact-item collections and fields. Each collection enumerates a private list, and
 * each item keeps the values read from the phone beside pending `_new*` values. Only
 * PhoneInfo.NewNumber raises the change flag.
 */
using System.Collections;
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    // The fields of the contact items (the values read from the phone and the _new* values of an
    // edit); a new number marks the phone as changed.

    public partial class EmailCollection
    {
        private List<Email> _emails;

        /// <summary>
        /// This returns the non-generic enumerator, so foreach yields object items that must be
        /// cast to Email. Changing `_emails` while enumerating makes the List enumerator throw
        /// InvalidOperationException.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return _emails.GetEnumerator();
        }
    }

    public partial class PhoneCollection
    {
        private List<PhoneInfo> _phones;

        /// <summary>
        /// Hands out the List's own enumerator, so adding or removing phones during a foreach
        /// throws InvalidOperationException.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return _phones.GetEnumerator();
        }
    }

    public partial class AddressCollection
    {
        private List<PostalAddress> _addrs;

        public IEnumerator GetEnumerator()
        {
            return _addrs.GetEnumerator();
        }
    }

    public partial class IMCollection
    {
        private List<IM> _ims;

        public IEnumerator GetEnumerator()
        {
            return _ims.GetEnumerator();
        }
    }

    public partial class OrganizationCollection
    {
        private List<OrganizationInfo> _organizations;

        public IEnumerator GetEnumerator()
        {
            return _organizations.GetEnumerator();
        }
    }

    public partial class Email
    {
        /// <summary>
        /// `_type` is the type read from the phone; `_newType` holds an edited type alongside it.
        /// </summary>
        private EmailType _type;
        private EmailType _newType;
        private string _emailAddress;
        private string _newEmailAddress;
    }

    public partial class PhoneInfo
    {
        private PhoneType _type;
        private PhoneType _newType;
        private string _number;
        /// <summary>
        /// `_numberKey` sits beside `_number` but is not read or written by the members shown here.
        /// </summary>
        private string _numberKey;
        private string _newNumber;

        /// <summary>
        /// The setter does not touch `_isChanged`, so loading the number read from the phone never
        /// marks the item as edited.
        /// </summary>
        public string Number
        {
            get { return _number; }
            set { _number = value; }
        }

        public string NewNumber
        {
            get { return _newNumber; }
            // This marks the item changed on every assignment, even when the new value equals
            // `_number` or is null. For example, setting "123" over a read "123" still flags it.
            set { _newNumber = value; _isChanged = true; }
        }
    }

    public partial class PostalAddress
    {
        /// <summary>
        /// Each read address part has a `_new*` counterpart, so an edit can replace single parts
        /// without losing the values read.
        /// </summary>
        private AddressType _type;
        private AddressType _newType;
        private string _displayAddress;
        private string _street;
        private string _city;
        private string _state;
        private string _zipCode;
        private string _newDisplayAddress;
        private string _newStreet;
        private string _newCity;
        private string _newState;
        private string _newZipCode;
    }

    public partial class OrganizationInfo
    {
        private OrganizationType _type;
        private OrganizationType _newType;
        private string _company;
        private string _position;
        private string _newCompany;
        private string _newPosition;
    }

    public partial class IM
    {
        private ImType _type;
        private ImType _newType;
        private string _imAddress;
        private string _newImAddress;
    }

    public partial class GroupMembership
    {
        private int _id;
        private int _personId;
        private int _groupId;
    }

    public partial class NickName
    {
        private string _data;
    }

    public partial class Website
    {
        private string _data;
    }

    public partial class ContactName
    {
        /// <summary>
        /// This holds the name parts as plain strings with no `_new*` pair, unlike the typed method
        /// items.
        /// </summary>
        private string _displayName;
        private string _givenName;
        private string _familyName;
    }

    public partial class Note
    {
        private string _data;
        private string _newData;

        /// <summary>
        /// The property is write-only and stores into `_data`, the read value; `_newData` is left
        /// untouched.
        /// </summary>
        public string Data
        {
            set { _data = value; }
        }
    }

    public partial class Photo
    {
        /// <summary>
        /// `_data` and `_tempData` are kept apart so a pending photo can sit beside the one read.
        /// `_isPhotoChanged` and `_photoLoaded` track those two states.
        /// </summary>
        private byte[] _data;
        private byte[] _tempData;
        private bool _isPhotoChanged;
        private bool _photoLoaded;
    }
}
