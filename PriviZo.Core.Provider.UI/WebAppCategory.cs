namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 网页应用分类
    /// </summary>
    public enum WebAppCategory
    {
        /// <summary>
        /// 检查更新
        /// </summary>
        CheckUpdate,
        /// <summary>
        /// 软件市场
        /// </summary>
        SoftMarket
    }
}
