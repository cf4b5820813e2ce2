namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 安卓守护程序
    /// </summary>
    public interface IAndroidDeamon
    {
        /// <summary>
        /// 守护程序的版本
        /// </summary>
        string DeamonVersion { get; }
        /// <summary>
        /// 判断守护程序在待机模式下是判断所给的版本是否能安装到Andorid设备上（即获取守护程序是否在Android设备上安装了）
        /// 在连接模式下是判断所给的版本是否是Android设备上实际安装的版本（即获取程序是否需要升级了）
        /// </summary>
        bool Installed { get; }
        /// <summary>
        /// 判断所给的版本是否要大于Android设备上实际安装的版本
        /// （如果驱动器没有安装，或驱动器无法使用USB调试模式，
        /// 或驱动器版本低于0.5，返回false，没有Android设备连接时，
        /// 或驱动器版本大于或等于0.5则不会抛出异常，返回true）
        /// </summary>
        bool NeedUpdate { get; }

        /// <summary>
        /// 安装守护进程
        /// </summary>
        /// <param name="apkPath">APK安装包路径</param>
        /// <returns></returns>
        bool InstallDeamon(string apkPath);
    }
}
