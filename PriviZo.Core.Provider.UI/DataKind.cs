namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Contact field kinds numbered 0 to 7 in declaration order; Name, being zero, is the default.
    /// </summary>
    public enum DataKind
    {
        Name,
        /// <summary>
        /// 功能音
        /// </summary>
        Ringtone,
        Phone,
        IM,
        Email,
        Address,
        Organization,
        WebPage
    }
}
