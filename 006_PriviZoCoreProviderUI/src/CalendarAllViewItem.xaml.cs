using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Input;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CalendarAllViewItem.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarAllViewItem : UserControl
    {
        private DateTime _itemDate;

        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        public event EventHandler OnSelectedItem;
        /// <summary>
        /// IsExpandedChanged runs when the dependency property changes. The CLR IsExpanded property
        /// below is an auto-property and does not reach it.
        /// </summary>
        public static readonly DependencyProperty IsExpandedProperty = DependencyProperty.Register("IsExpanded", typeof(bool), typeof(CalendarAllViewItem), new PropertyMetadata(IsExpandedChanged));

        public CalendarAllViewItem()
        {
            InitializeComponent();
            lstView.MouseDoubleClick += new MouseButtonEventHandler(lstView_MouseDoubleClick);
            lstView.SelectionChanged += new SelectionChangedEventHandler(lstView_SelectionChanged);
            lstView.ItemsSource = _ItemSource;
        }

        public bool IsExpanded
        {
            get;
            set;
        }

        /// <summary>
        /// -1 clears the selection. An index out of range throws.
        /// </summary>
        public void SetSelectedIndex(int index)
        {
            lstView.SelectedIndex = index;
        }
    }
}
