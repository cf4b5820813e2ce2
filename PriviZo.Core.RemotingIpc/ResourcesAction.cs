/*
 * Actions that SendInstallInfo reports for a resource.
 */
namespace PriviZo.Core.RemotingIpc
{
    /// <summary>资源动作</summary>
    public enum ResourcesAction
    {
        /// <summary>
        /// None is zero, and Install and Manage skip ahead to 4 and 8.
        /// </summary>
        None,
        /// <summary>上传</summary>
        Upload,
        /// <summary>设置</summary>
        Setting,
        /// <summary>安装</summary>
        Install = 4,
        /// <summary>管理</summary>
        Manage = 8
    }
}
