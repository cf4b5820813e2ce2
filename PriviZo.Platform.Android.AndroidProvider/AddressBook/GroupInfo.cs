/*
 * Holds a contact group's ID, which GroupCollection.Add compares to pick the lowest-ID group.
 */
namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 联系人分组
    /// </summary>
    public class GroupInfo
    {
        private int _id;

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }
    }
}
