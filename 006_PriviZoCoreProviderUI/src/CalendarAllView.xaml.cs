using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows;
using System.Windows.Media.Animation;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CalendarAllView.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarAllView : UserControl, IComparer<DateTime>
    {
        /// <summary>
        /// Raised when an item asks to edit a calendar entry.
        /// </summary>
        public event EventHandler<CalendarEventArgs> OnEditCalendar;

        public CalendarAllView()
        {
            InitializeComponent();
        }
    }
}
