using System.Windows;
using System.Windows.Controls;


namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The day calendar of the organizer: the framework's Calendar.
    /// </summary>
    public class DailyCalendarControl : System.Windows.Controls.Calendar
    {
        public DailyCalendarControl()
        {
        }
    }
}
