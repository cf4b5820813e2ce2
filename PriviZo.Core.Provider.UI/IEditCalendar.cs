using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Implemented by calendar editors; ClearControlData resets the editor so it can be reused.
    /// </summary>
    public interface IEditCalendar
    {
        /// <summary>
        /// 编辑日历后产生
        /// </summary>
        event EventHandler<CalendarEventArgs> OnEditCalendar;
        /// <summary>
        /// 清空控件的状态
        /// </summary>
        void ClearControlData();
    }
}
