using System;

namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// Android手机驱动
    /// </summary>
    public interface IAndroidDriver : IDisposable
    {
        /// <summary>
        /// 安装驱动
        /// </summary>
        /// <param name="instanceId">设备IID</param>
        /// <param name="dirPath">驱动目录（武汉安卓驱动）</param>
        /// <returns>返回布尔值，表示是否操作成功</returns>
        bool InstallDriver(string instanceId, string dirPath);
        /// <summary>
        /// 检测驱动是否安装
        /// </summary>
        /// <returns>返回布尔值，表示是否已经安装</returns>
        bool CheckDriverInstalled();
        /// <summary>
        /// 检测驱动是否安装
        /// </summary>
        /// <param name="instanceId">返回驱动器OID</param>
        /// <returns>返回布尔值，表示是否已经安装</returns>
        bool CheckDriverInstalled(out string instanceId);
        /// <summary>
        /// 正在安装驱动事件
        /// </summary>
        event EventHandler DriverInstalling;
        /// <summary>
        /// 获取驱动安装下载连接
        /// </summary>
        /// <returns>返回下载连接，如果该平台不支持自动安装驱动则返回null</returns>
        string GetDriverUrl();
    }
}
