/*
 * Shows one calendar entry in a small panel whose links either delete it through the provider or
 * hand it to the caller for editing. SetItem has to run first, because both links act on the
 * provider and entry it stores. Each link raises OnEditCalendar with the entry, and then DoExit
 * clears the fields and raises OnExit.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// EditDayItem.xaml 的交互逻辑
    /// </summary>
    public partial class EditDayItem : UserControl, IEditCalendar
    {
        #region Event
        public event EventHandler OnExit;
        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        #endregion

        #region Constructor
        public EditDayItem()
        {
            InitializeComponent();
            lnkDelete.Click += lnkDelete_Click;
            lnkEdit.Click += lnkEdit_Click;
            SetInterface();
        }
        #endregion
                
        /// <summary>
        /// Both are set only by SetItem, so the links need a SetItem call before they have a
        /// provider and an entry to act on.
        /// </summary>
        private ICalendarProvider _provider;
        private ICalendarItem _item;

        #region Methodes
        public void SetInterface()
        {
            TextSubjectInfo.Text = global::Language.Resources.Calendar_Subject;
            TextAddressInfo.Text = global::Language.Resources.Calendar_Location;
            lnkDelete.Inlines.Clear();
            lnkDelete.Inlines.Add(global::Language.Resources.ToolBar_Delete);
            lnkEdit.Inlines.Clear();
            lnkEdit.Inlines.Add(" " + global::Language.Resources.ToolBar_Edit);
        }

        /// <summary>
        /// Shows the entry that the delete and edit links act on.
        /// </summary>
        public void SetItem(ICalendarProvider provider, ICalendarItem item)
        {
            _provider = provider;
            _item = item;
            // The end shows only its time when it falls on the start's day, and its full short
            // date and time otherwise, so a same-day entry reads as the start's date and time
            // followed by just the end time.
            TextTime.Text = item.StartTime.ToString("g") + " - " + item.EndTime.ToString(item.EndTime.Date == item.StartTime.Date ? "t" : "g");
            TextSubject.Text = item.Subject;
            TextAddress.Text = item.Location;
        }

        public void ClearControlData()
        {
            // Only the entry is dropped; _provider stays until the next SetItem replaces both.
            _item = null;
            TextTime.Text = TextSubject.Text = TextAddress.Text = string.Empty;
        }

        private void DoExit()
        {
            ClearControlData();
            if (OnExit != null)
                OnExit(this, EventArgs.Empty);
        }

        private void lnkDelete_Click(object sender, RoutedEventArgs e)
        {
            // The delete runs before the event, and the event still carries the removed entry
            // because DoExit clears _item only afterwards.
            _provider.DeleteCalendarItem(_item);
            if (OnEditCalendar != null)
                OnEditCalendar(this, new CalendarEventArgs(CalendarAction.DeleteCalendar) { Item = _item });
            DoExit();
        }

        /// <summary>
        /// The caller opens its editor on the entry.
        /// </summary>
        private void lnkEdit_Click(object sender, RoutedEventArgs e)
        {
            if (OnEditCalendar != null)
                OnEditCalendar(this, new CalendarEventArgs(CalendarAction.Edit) { Item = _item });
            // The panel exits only after the caller has been told to edit, and it exits whether or
            // not anyone handled the event.
            DoExit();
        }

        /// <summary>
        /// The close button hands off to DoExit, which raises OnExit.
        /// </summary>
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            DoExit();
        }
        #endregion
    }
}
