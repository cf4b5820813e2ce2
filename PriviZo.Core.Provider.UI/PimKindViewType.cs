namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// pim属性数据表示的布局视图枚举
    /// </summary>
    public enum PimKindViewType
    {
        /// <summary>
        /// Common is zero, so an unset view type falls back to the common layout.
        /// </summary>
        Common,
        /// <summary>
        /// 地址类型，适用于电子邮箱，地址，即时通讯，需要两个文本框和两个下拉框,分别理解为类型和标签
        /// </summary>
        AddressFourItems,
        /// <summary>
        /// 公司，表示两个文本框分别是公司和职位
        /// </summary>
       Organization,
        /// <summary>
        /// 表示日期的布局视图
        /// </summary>
        Date
    }
}
