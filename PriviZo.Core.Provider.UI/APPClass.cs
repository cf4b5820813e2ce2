namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 应用程序分类
    /// </summary>
    public enum APPCLASS
    {
        /// <summary>
        /// 应用市场
        /// </summary>
        AppStore = 11,
        /// <summary>
        /// 下载中
        /// </summary>
        DownLoading = 21,
        /// <summary>
        /// 已下载
        /// </summary>
        DownLoaded = 22,
        /// <summary>
        /// 安装队列
        /// </summary>
        InstallQueue = 23,
        /// <summary>
        /// 已安装应用程序
        /// </summary>
        InstalledAppList = 31
    }
}
