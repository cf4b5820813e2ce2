namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
    /// <summary>
    /// 引导界面的步骤
    /// </summary>
    public enum GuideStep
    {
        /// <summary>
        /// 设置状态引导图
        /// </summary>
        Setting,
        /// <summary>
        /// 连接中状态的引导图
        /// </summary>
        Connecting,
        /// <summary>
        /// 安装USB驱动（USB方式连接）
        /// </summary>
        Installing,
        /// <summary>
        /// 已连接状态引导图
        /// </summary>
        Connected,
        /// <summary>
        /// CE程序状态:初始化组件状态
        /// </summary>
        InitComponents,
        /// <summary>
        /// Android程序状态:安装组件状态
        /// </summary>
        InstallComponents
    }
}
