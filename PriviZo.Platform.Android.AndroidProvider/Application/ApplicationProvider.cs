/*
 * Wraps the phone's IAPKInterface and maps its raw results to InstallProgressEnum. IsSuccess lets
 * the queues turn a progress value into a pass or fail.
 */
using System;
using System.Collections.Generic;
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    /// <summary>
    /// 通过手机的 IAPKInterface 安装、卸载和列出程序
    /// </summary>
    public class ApplicationProvider
    {
        private IAPKInterface m_apk;

        public ApplicationProvider(IAPKInterface apk)
        {
            m_apk = apk;
        }

        /// <summary>
        /// 安装（keepData 为 true 时覆盖安装并保留数据）
        /// </summary>
        public InstallProgressEnum Install(string path, bool keepData)
        {
            // keepData is passed through as the third argument. The fixed false second argument is
            // passed unchanged.
            return ToProgress(m_apk.InstallApp(path, false, keepData));
        }

        public bool Uninstall(string packageName)
        {
            return m_apk.UninstallApp(packageName);
        }

        public List<PackageInfo> ListPackages()
        {
            // Each RemotePackage is wrapped in a PackageInfo, keeping the phone's order.
            return m_apk.ListPackages().ConvertAll(p => new PackageInfo(p));
        }

        /// <summary>
        /// InstallResultEnum 与 InstallProgressEnum 同名不同值：按名称对应，成功对应 InstallSucessNoRestart
        /// </summary>
        public static InstallProgressEnum ToProgress(InstallResultEnum result)
        {
            if (result == InstallResultEnum.InstallSucess)
                return InstallProgressEnum.InstallSucessNoRestart;
            // Maps by name, not by number, so a result named Already_Exists becomes Already_Exists
            // (8) whatever its number is. A name missing from InstallProgressEnum makes Enum.Parse
            // throw ArgumentException.
            return (InstallProgressEnum)Enum.Parse(typeof(InstallProgressEnum), result.ToString());
        }

        public static bool IsSuccess(InstallProgressEnum progress)
        {
            // Only the three success values (1 to 3) count. Installing (0), the negative values,
            // and 4 to 13 all count as failure.
            return progress == InstallProgressEnum.InstallSucessNoRestart
                || progress == InstallProgressEnum.InstallSucessRestart
                || progress == InstallProgressEnum.InstallSucessRefresh;
        }
    }
}
