namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 窗体模式
    /// </summary>
    public enum FormMode
    {
        /// <summary>
        /// 独立模式 在核心板内的框架类
        /// </summary>
        STAND_ALONE,
        /// <summary>
        /// 扩展模式 外部框架类
        /// </summary>
        EXPANSION
    }
}
