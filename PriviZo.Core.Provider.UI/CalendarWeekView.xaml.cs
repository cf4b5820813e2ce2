/*
 * A user control that holds a single bindable CalendarDate; its code does nothing beyond loading
 * its markup.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Timers;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CalendarWeekView.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarWeekView : UserControl
    {
        #region CalendarDate Property
        /// <summary>
        /// Defaults to DateTime.MinValue. There is no change callback, so setting the date only
        /// stores it for bindings to read.
        /// </summary>
        public static readonly DependencyProperty CalendarDateProperty = DependencyProperty.Register("CalendarDate", typeof(DateTime), typeof(CalendarWeekView), new UIPropertyMetadata(DateTime.MinValue));
        public DateTime CalendarDate
        {
            get { return (DateTime)GetValue(CalendarDateProperty); }
            set { SetValue(CalendarDateProperty, value); }
        }
        #endregion

        public CalendarWeekView()
        {
            InitializeComponent();
        }
    }
}
