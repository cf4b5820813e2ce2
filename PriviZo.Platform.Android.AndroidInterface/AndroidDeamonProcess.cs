namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 守护进程状态
    /// </summary>
    public enum AndroidDeamonProcess
    {
        /// <summary>
        /// 未加载
        /// </summary>
        Unload = 0,
        /// <summary>
        /// 未安装
        /// </summary>
        NoInstall = 1,
        /// <summary>
        /// 需要升级
        /// </summary>
        NeedUpdate = 2,
        /// <summary>
        /// 正在加载
        /// </summary>
        Loading = 3,
        /// <summary>
        /// 已就绪
        /// </summary>
        Ready = 4
    }
}
