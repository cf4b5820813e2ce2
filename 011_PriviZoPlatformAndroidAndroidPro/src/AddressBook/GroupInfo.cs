namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 联系人分组
    /// </summary>
    public class GroupInfo
    {
        private int _id;
        private string _name = string.Empty;

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }
    }
}
