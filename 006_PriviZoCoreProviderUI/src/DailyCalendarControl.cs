using System.Windows;
using System.Windows.Controls;
using Microsoft.Windows.Controls;


namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Derives from the WPF Toolkit Calendar rather than the framework one.
    /// </summary>
    public class DailyCalendarControl : Microsoft.Windows.Controls.Calendar
    {
        public DailyCalendarControl()
        {
        }
    }
}
