using System.Collections;
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    // The rest of the contact items: the values read from the phone, and the _new* values of an edit,
    // whose setters mark the item as changed.

    public partial class EmailCollection
    {
        private List<Email> _emails;

        public IEnumerator GetEnumerator()
        {
            return _emails.GetEnumerator();
        }
    }

    public partial class PhoneCollection
    {
        private List<PhoneInfo> _phones;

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
        private EmailType _type;
        private EmailType _newType;
        private string _emailAddress;
        private string _newEmailAddress;

        public EmailType Type
        {
            get { return _type; }
            set { _type = value; }
        }

        public EmailType NewType
        {
            get { return _newType; }
            set { _newType = value; _isChanged = true; }
        }

        public string EmailAddress
        {
            get { return _emailAddress; }
            set { _emailAddress = value; }
        }

        public string NewEmailAddress
        {
            get { return _newEmailAddress; }
            set { _newEmailAddress = value; _isChanged = true; }
        }
    }

    public partial class PhoneInfo
    {
        private PhoneType _type;
        private PhoneType _newType;
        private string _number;
        private string _numberKey;
        private string _newNumber;

        public PhoneType Type
        {
            get { return _type; }
            set { _type = value; }
        }

        public PhoneType NewType
        {
            get { return _newType; }
            set { _newType = value; _isChanged = true; }
        }

        public string Number
        {
            get { return _number; }
            set { _number = value; }
        }

        public string NewNumber
        {
            get { return _newNumber; }
            set { _newNumber = value; _isChanged = true; }
        }
    }

    public partial class PostalAddress
    {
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

        public AddressType Type
        {
            get { return _type; }
            set { _type = value; }
        }

        public AddressType NewType
        {
            get { return _newType; }
            set { _newType = value; _isChanged = true; }
        }

        public string DisplayAddress
        {
            get { return _displayAddress; }
            set { _displayAddress = value; }
        }

        public string Street
        {
            get { return _street; }
            set { _street = value; }
        }

        public string City
        {
            get { return _city; }
            set { _city = value; }
        }

        public string State
        {
            get { return _state; }
            set { _state = value; }
        }

        public string ZipCode
        {
            get { return _zipCode; }
            set { _zipCode = value; }
        }

        public string NewDisplayAddress
        {
            get { return _newDisplayAddress; }
            set { _newDisplayAddress = value; _isChanged = true; }
        }

        public string NewStreet
        {
            get { return _newStreet; }
            set { _newStreet = value; _isChanged = true; }
        }

        public string NewCity
        {
            get { return _newCity; }
            set { _newCity = value; _isChanged = true; }
        }

        public string NewState
        {
            get { return _newState; }
            set { _newState = value; _isChanged = true; }
        }

        public string NewZipCode
        {
            get { return _newZipCode; }
            set { _newZipCode = value; _isChanged = true; }
        }
    }

    public partial class OrganizationInfo
    {
        private OrganizationType _type;
        private OrganizationType _newType;
        private string _company;
        private string _position;
        private string _newCompany;
        private string _newPosition;

        public OrganizationType Type
        {
            get { return _type; }
            set { _type = value; }
        }

        public OrganizationType NewType
        {
            get { return _newType; }
            set { _newType = value; _isChanged = true; }
        }

        public string Company
        {
            get { return _company; }
            set { _company = value; }
        }

        public string Position
        {
            get { return _position; }
            set { _position = value; }
        }

        public string NewCompany
        {
            get { return _newCompany; }
            set { _newCompany = value; _isChanged = true; }
        }

        public string NewPosition
        {
            get { return _newPosition; }
            set { _newPosition = value; _isChanged = true; }
        }
    }

    public partial class IM
    {
        private ImType _type;
        private ImType _newType;
        private string _imAddress;
        private string _newImAddress;

        public ImType Type
        {
            get { return _type; }
            set { _type = value; }
        }

        public ImType NewType
        {
            get { return _newType; }
            set { _newType = value; _isChanged = true; }
        }

        public string ImAddress
        {
            get { return _imAddress; }
            set { _imAddress = value; }
        }

        public string NewImAddress
        {
            get { return _newImAddress; }
            set { _newImAddress = value; _isChanged = true; }
        }
    }

    public partial class GroupMembership
    {
        private int _id;
        private int _personId;
        private int _groupId;

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }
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
        private string _displayName;
        private string _givenName;
        private string _familyName;
    }

    public partial class Note
    {
        private string _data;
        private string _newData;

        public string Data
        {
            get { return _data; }
            set { _data = value; }
        }

        public string NewData
        {
            get { return _newData; }
            set { _newData = value; _isChanged = true; }
        }
    }

    public partial class Photo
    {
        private byte[] _data;
        private byte[] _tempData;
        private bool _isPhotoChanged;
        private bool _photoLoaded;

        /// <summary>
        /// 手机上的头像
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; _photoLoaded = true; }
        }

        /// <summary>
        /// 修改后的头像（null 表示删除）；设置即标记为已修改
        /// </summary>
        public byte[] TempData
        {
            get { return _tempData; }
            set { _tempData = value; _isPhotoChanged = true; }
        }

        public bool IsPhotoChanged
        {
            get { return _isPhotoChanged; }
        }

        public bool PhotoLoaded
        {
            get { return _photoLoaded; }
        }
    }
}
