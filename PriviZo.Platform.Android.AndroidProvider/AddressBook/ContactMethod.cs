using System.Collections.Generic;
using android.provider;

namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 表示电话号码类
    /// </summary>
    public partial class PhoneInfo : MethodBase
    {
        /// <summary>
        /// 初始化电话号码联系方式实例
        /// </summary>
        public PhoneInfo()
        {
            // A new phone defaults to MobileTel. Its pending-change type starts as OtherTel.
            Kind = MethodKind.Phone;
            _type = PhoneType.MobileTel;
            _number = string.Empty;
            _numberKey = string.Empty;
            _label = string.Empty;

            //change
            _newLabel = string.Empty;
            _isChanged = false;
            _newType = PhoneType.OtherTel;
            _newNumber = string.Empty;
        }

        /// <summary>
        /// 设置电话号码
        /// </summary>
        /// <value>The number key.</value>
        public string NumberKey
        {
            // This property is write-only in this part of the class.
            set
            {
                _numberKey = value;
            }
        }
    }

    /// <summary>
    /// 号码列表
    /// </summary>
    public partial class PhoneCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PhoneCollection"/> class.
        /// </summary>
        public PhoneCollection()
        {
            // The list is ready after construction. Add accepts null and duplicate entries.
            _phones = new List<PhoneInfo>();
        }

        /// <summary>
        /// 增加号码列表项
        /// </summary>
        /// <param name="phone">号码列表项</param>
        public void Add(PhoneInfo phone)
        {
            _phones.Add(phone);
        }
    }


    /// <summary>
    /// 邮政地址列表
    /// </summary>
    public partial class AddressCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="AddressCollection"/> class.
        /// </summary>
        public AddressCollection()
        {
            // The list is created here, so Add can be called right after construction.
            _addrs = new List<PostalAddress>();
        }


        /// <summary>
        /// Adds the specified address.
        /// </summary>
        /// <param name="addr">The address.</param>
        public void Add(PostalAddress addr)
        {
            // The address is appended as given, with no check for null or duplicates.
            _addrs.Add(addr);
        }
    }

    /// <summary>
    /// 邮政地址
    /// </summary>
    public partial class PostalAddress : MethodBase
    {
        /// <summary>
        /// 初始化邮政地址联系方式实例
        /// </summary>
        public PostalAddress()
        {
            // A new address defaults to the Home type, and its pending-change type starts as
            // Other. Every text part starts empty rather than null.
            Kind = MethodKind.PostalAddress;
            _type = AddressType.Home;
            _displayAddress = string.Empty;
            _street = string.Empty;
            _city = string.Empty;
            _state = string.Empty;
            _label = string.Empty;
            _zipCode = string.Empty;

            //change
            _newLabel = string.Empty;
            _isChanged = false;
            _newType = AddressType.Other;
            _newDisplayAddress = string.Empty;
            _newStreet = string.Empty;
            _newCity = string.Empty;
            _newState = string.Empty;
            _newZipCode = string.Empty;
        }
    }

    /// <summary>
    /// 表示组织机构类
    /// </summary>
    public partial class OrganizationInfo : MethodBase
    {
        /// <summary>
        /// 初始化组织机构
        /// </summary>
        public OrganizationInfo()
        {
            // Company and position start empty, and the type defaults to Other. _isChanged is
            // false until an edit is made.
            Kind = MethodKind.Organization;
            _company = string.Empty;
            _position = string.Empty;
            _type = OrganizationType.Other;

            //initial value
            _label = string.Empty;

            // change
            _newLabel = string.Empty;
            _isChanged = false;
            _newType = OrganizationType.Other;
            _newCompany = string.Empty;
            _newPosition = string.Empty;
        }
    }

    /// <summary>
    /// im collection class
    /// </summary>
    public partial class IMCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="IMCollection"/> class.
        /// </summary>
        public IMCollection()
        {
            // The list is created here, so Add and Remove work right after construction.
            _ims = new List<IM>();
        }


        /// <summary>
        /// Adds the specified im.
        /// </summary>
        /// <param name="im">The IM.</param>
        public void Add(IM im)
        {
            _ims.Add(im);
        }

        /// <summary>
        /// Removes the specified im.
        /// </summary>
        /// <param name="im">The IM.</param>
        public void Remove(IM im)
        {
            // List.Remove takes out only the first matching entry and does nothing if the entry is
            // not found.
            _ims.Remove(im);
        }
    }

    /// <summary>
    /// 即时通信联系方式类
    /// </summary>
    public partial class IM : MethodBase
    {
        /// <summary>
        /// 初始化即时通信帐号
        /// </summary>
        public IM()
        {
            Kind = MethodKind.IM;
            _type = ImType.Custom;
            _imAddress = string.Empty;
            _label = string.Empty;

            //change
            _newLabel = string.Empty;
            _isChanged = false;
            _newType = ImType.AIM;
            _newImAddress = string.Empty;
        }
    }

    /// <summary>
    /// Group Relationships class
    /// </summary>
    public partial class GroupMembership : MethodBase
    {
        /// <summary>
        /// initial
        /// </summary>
        public GroupMembership()
        {
            // All three ids start at 0. That value stands for an id that has not been set yet.
            Kind = MethodKind.GroupMembership;
            _id = 0;
            _personId = 0;
            _groupId = 0;
        }

        /// <summary>
        /// PersonID and GroupID are write-only in this part of the class.
        /// </summary>
        public int PersonID
        {
            set
            {
                _personId = value;
            }
        }

        public int GroupID
        {
            set
            {
                _groupId = value;
            }
        }
    }

    /// <summary>
    /// 组织机构集合
    /// </summary>
    public partial class OrganizationCollection : System.Collections.IEnumerable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="OrganizationCollection"/> class.
        /// </summary>
        public OrganizationCollection()
        {
            // The list is created here, so Add and Remove work right after construction.
            _organizations = new List<OrganizationInfo>();
        }


        /// <summary>
        /// Adds the specified org.
        /// </summary>
        /// <param name="org">The org.</param>
        public void Add(OrganizationInfo org)
        {
            _organizations.Add(org);
        }


        /// <summary>
        /// Removes the specified org.
        /// </summary>
        /// <param name="org">The org.</param>
        public void Remove(OrganizationInfo org)
        {
            // Only the first matching entry is removed. A missing entry is ignored without error.
            _organizations.Remove(org);
        }
    }

    /// <summary>
    /// 昵称
    /// </summary>
    public partial class NickName : MethodBase
    {
        /// <summary>
        /// 初始化NickName pointer
        /// </summary>
        /// <value>The data.</value>
        public NickName()
        {
            //init value
            Kind = MethodKind.NickName;
            // Data starts empty rather than null.
            _data = string.Empty;
        }

        /// <summary>
        /// 初始化昵称类
        /// </summary>
        /// <value>The data.</value>
        public string Data
        {
            set
            {
                _data = value;
            }
        }
    }

    /// <summary>
    /// 联系名类
    /// </summary>
    public partial class ContactName : MethodBase
    {
        /// <summary>
        /// 初始化名,性,姓串
        /// </summary>
        public ContactName()
        {
            // All name parts start empty rather than null. The properties below only set the
            // values.
            Kind = MethodKind.Name;
            _displayName = string.Empty;
            _givenName = string.Empty;
            _familyName = string.Empty;
        }

        /// <summary>
        /// 用户的完整显示名称
        /// </summary>
        /// <value>The name of the display.</value>
        public string DisplayName
        {
            set
            {
                _displayName = value;
            }
        }

        /// <summary>
        /// 用户的名
        /// </summary>
        /// <value>The name of the given.</value>
        public string GivenName
        {
            set
            {
                _givenName = value;
            }
        }

        /// <summary>
        /// 用户的姓
        /// </summary>
        /// <value>The name of the family.</value>
        public string FamilyName
        {
            set
            {
                _familyName = value;
            }
        }
    }

    /// <summary>
    /// 表示注释类
    /// </summary>
    public partial class Note : MethodBase
    {
        /// <summary>
        /// 初始化备注
        /// </summary>
        public Note()
        {
            // The note starts with an empty text and no pending change.
            Kind = MethodKind.Note;
            _data = string.Empty;
            _newData = string.Empty;
            _isChanged = false;
        }

        /// <summary>
        /// 初始化备注带参数构造函数
        /// </summary>
        /// <param name="data">备注内容</param>
        public Note(string data)
            : this()
        {
            // The text is assigned through the Data property after this() has reset every field,
            // so any logic in that setter still runs.
            Data = data;
        }
    }

    /// <summary>
    /// 表示个人网页类
    /// </summary>
    public partial class Website : MethodBase
    {
        /// <summary>
        /// 初始化个人网页
        /// </summary>
        public Website()
        {
            // Data starts empty rather than null.
            Kind = MethodKind.Website;
            _data = string.Empty;
        }

        /// <summary>
        /// 初始化个人网页,数据项 
        /// </summary>
        /// <value>The data.</value>
        public string Data
        {
            set
            {
                _data = value;
            }
        }
    }

    /// <summary>
    /// 表示联系人头像类型
    /// </summary>
    public partial class Photo : MethodBase
    {
        /// <summary>
        /// 初始化头像类型
        /// </summary>
        public Photo()
        {
            // The image data starts null, not empty. Both flags start false, so no photo counts as
            // loaded or changed until one is set.
            Kind = MethodKind.Photo;
            _data = null;
            _tempData = null;
            _isPhotoChanged = false;
            _photoLoaded = false;
        }
    }
}
