namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// PIM通讯录设备类型
    /// </summary>
    public enum AddressBookPlat
    {
        /// <summary>
        /// Five platform values numbered 0 to 4 in order; Android is the default.
        /// </summary>
        Android,

        OMS,

        WM,

        Iphone,

        S60
    }
}
