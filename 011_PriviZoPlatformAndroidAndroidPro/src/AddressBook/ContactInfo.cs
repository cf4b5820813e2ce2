namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 联系人：姓名和各类联系方式
    /// </summary>
    public class ContactInfo
    {
        private int _id;
        private ContactName _name = new ContactName();
        private PhoneCollection _phones = new PhoneCollection();
        private EmailCollection _emails = new EmailCollection();
        private AddressCollection _addrs = new AddressCollection();
        private IMCollection _ims = new IMCollection();
        private OrganizationCollection _organizations = new OrganizationCollection();
        private Note _note = new Note();
        private Photo _photo = new Photo();

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public ContactName Name { get { return _name; } }
        public PhoneCollection Phones { get { return _phones; } }
        public EmailCollection Emails { get { return _emails; } }
        public AddressCollection Addresses { get { return _addrs; } }
        public IMCollection IMs { get { return _ims; } }
        public OrganizationCollection Organizations { get { return _organizations; } }
        public Note Note { get { return _note; } }
        public Photo Photo { get { return _photo; } }
    }
}
