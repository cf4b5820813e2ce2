using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.API.Providers.Service.Canlendar;
using PriviZo.Core.API.Provider;
using PriviZo.API.Core;
using PriviZo.Streaming.Providers.Emulator.Api;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// NewDayItem.xaml 的交互逻辑
    /// </summary>
    public partial class NewDayItem : UserControl
    {
        #region Events
        public event EventHandler OnExit;
        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        #endregion

        private DateTime _newDate;
        public NewDayItem()
        {
            InitializeComponent();
        }
        
        #region Control Events
        /// <summary>
        /// Closing the new-entry panel goes through DoExit, the same way as in EditDayItem.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.DoExit();
        }
        #endregion
    }
}
