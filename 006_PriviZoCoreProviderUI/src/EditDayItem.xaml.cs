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
    /// EditDayItem.xaml 的交互逻辑
    /// </summary>
    public partial class EditDayItem : UserControl
    {
        #region Event
        public event EventHandler OnExit;
        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        #endregion

        #region Constructor
        public EditDayItem()
        {
            InitializeComponent();
        }
        #endregion
                
        #region Methodes
        /// <summary>
        /// The close button hands off to DoExit, which is expected to raise OnExit.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            DoExit();
        }
        #endregion
    }
}
