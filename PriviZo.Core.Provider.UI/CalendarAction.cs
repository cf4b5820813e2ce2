namespace PriviZo.Core.Provider.UI
{
    public enum CalendarAction
    {
        /// <summary>
        /// None is zero and the default, meaning no action occurred. Values count up in order, so
        /// New is 1 and DoubleClick is 7; new members belong at the end.
        /// </summary>
        None,
        /// <summary>
        /// 新建
        /// </summary>
        New,
        /// <summary>
        /// 编辑
        /// </summary>
        Edit,
        /// <summary>
        /// 删除分类
        /// </summary>
        DeleteCalendar,
        /// <summary>
        /// 添加分类
        /// </summary>
        AddCalendar,
        /// <summary>
        /// 更新分类
        /// </summary>
        UpdateCalendar,
        /// <summary>
        /// 选择变化
        /// </summary>
        Selected ,
        /// <summary>
        /// 双击
        /// </summary>
        DoubleClick
    }
}
