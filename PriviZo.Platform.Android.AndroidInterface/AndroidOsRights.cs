namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 定义Android当前操作系统使用的权限
    /// </summary>
    public enum AndroidOsRights
    {
        /// <summary>
        /// root权限
        /// </summary>
        ROOT,
        /// <summary>
        /// shell权限
        /// </summary>
        SHELL,
        /// <summary>
        /// 未知
        /// </summary>
        UNKNOWN
    }
}
