namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// SMS界面中的一些操作类型
    /// </summary>
    public enum SMSOperationType
    {
        /// <summary>
        /// Eight operation kinds numbered 0 to 7 in order; Normal, being zero, is the default
        /// value.
        /// </summary>
        Normal,
        Edit,
        Export,
        Import,
        Delete,
        Refresh,
        Search,
        Sync
    }
}
