namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    /// <summary>
    /// 安装结果与要求是否相同
    /// </summary>
    public enum InstallFailType : int
    {
        /// <summary>
        /// 结果与要求相同：已安装（或已卸载）
        /// </summary>
        equal = 0,
        /// <summary>
        /// 未能完成
        /// </summary>
        fail = 1
    }
}
