namespace PriviZo.Core.Provider.UI.FileManager
{
    /// <summary>
    /// 操作模式
    /// </summary>
    public enum OperMode
    {
        /// <summary>
        /// ADD is zero, so an unset mode means adding.
        /// </summary>
        ADD,
        EDIT
    }
}
