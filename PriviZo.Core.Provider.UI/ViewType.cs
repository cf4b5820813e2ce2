namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 日程视图类型
    /// </summary>
    public enum ViewType
    {
        /// <summary>
        /// Five schedule views numbered 0 to 4; AllView, being zero, is the default.
        /// </summary>
        AllView,
        DayView,
        WeekView,
        MonthView,
        EditView
    }
}
