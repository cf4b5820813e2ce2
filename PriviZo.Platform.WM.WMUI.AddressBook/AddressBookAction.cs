/*
 * Declares four address-book operation values, numbered 0 to 3 in order.
 */
namespace PriviZo.Platform.WM.WMUI.AddressBook
{
    /// <summary> 
    /// 地址簿操作类型 
    /// </summary> 
    public enum AddressBookAction
    {
        /// <summary>
        /// Add is 0, so a default or uninitialized value reads as Add.
        /// </summary>
        Add,
        Edit,
        Delete,
        Unknown
    }
}
