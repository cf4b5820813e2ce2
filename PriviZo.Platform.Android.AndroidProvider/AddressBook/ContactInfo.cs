namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 联系人（冲突事件的双方）
    /// </summary>
    public class ContactInfo
    {
    }
}
