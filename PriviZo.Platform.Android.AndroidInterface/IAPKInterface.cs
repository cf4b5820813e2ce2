using System;
using System.Collections.Generic;
namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 应用安装服务接口
    /// </summary>
    public interface IAPKInterface :IDisposable
    {
        /// <summary>
        /// 安装应用
        /// </summary>
        /// <param name="package"></param>
        /// <returns></returns>
        InstallResultEnum InstallApp(String package);
        /// <summary>
        /// 安装应用
        /// </summary>
        /// <param name="package"></param>
        /// <param name="isLockApp"></param>
        /// <param name="isKeepData"></param>
        /// <returns></returns>
        InstallResultEnum InstallApp(String package, bool isLockApp, bool isKeepData);
        /// <summary>
        /// 卸载应用
        /// </summary>
        /// <param name="packageName"></param>
        /// <returns></returns>
        bool UninstallApp(String packageName);
        /// <summary>
        /// 卸载应用
        /// </summary>
        /// <param name="packageName"></param>
        /// <param name="isKeepData"></param>
        /// <returns></returns>
        bool UninstallApp(String packageName, bool isKeepData);


        #region 安装包分析相关接口
        /// <summary>
        /// 分析安装包得到安装包信息
        /// </summary>
        /// <param name="package"></param>
        /// <returns></returns>
        IPackageInfo AnalyzePackage(string package);
        /// <summary>
        /// PC机列出已安装包
        /// </summary>
        /// <returns>安装包列表</returns>
        List<RemotePackage> ListPackages();        
        #endregion
    }
}
