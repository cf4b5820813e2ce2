/*
 * Offers a quick form for adding a calendar entry on one day. SetTime stores the provider, the day
 * and the start and end as times of day, and Create builds the entry from them. The create button
 * and the edit-details link both add the entry through the provider and differ only in the action
 * sent with OnEditCalendar. After that, DoExit clears the form and raises OnExit.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Provider.Organizer;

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

        /// <summary>
        /// Midnight of the entry's day; the two time pickers hold offsets from it.
        /// </summary>
        private DateTime _newDate;
        public NewDayItem()
        {
            InitializeComponent();
            btnCreate.Click += (s, e) => Create(CalendarAction.New);
            lnkEdit.Click += (s, e) => Create(CalendarAction.Edit);
            SetInterface();
        }

        private ICalendarProvider _provider;

        public void SetInterface()
        {
            TextSubjectInfo.Text = global::Language.Resources.Calendar_Subject;
            TextTimeInfo.Text = global::Language.Resources.Calendar_Time;
            cbxAlert.Content = global::Language.Resources.Calendar_Alert;
            btnCreate.Content = global::Language.Resources.Calendar_Create;
            lnkEdit.Inlines.Clear();
            lnkEdit.Inlines.Add(global::Language.Resources.Calendar_EditDetails);
        }

        /// <summary>
        /// Offers a new entry from start to end (the range dragged out in the day).
        /// </summary>
        public void SetTime(ICalendarProvider provider, DateTime start, DateTime end)
        {
            _provider = provider;
            _newDate = start.Date;
            TimeText.Text = _newDate.ToString("D");
            // Start and end become offsets from midnight of the start's day, so an end at midnight
            // of the next day gives 24:00.
            startTime.Time = start - _newDate;
            endTime.Time = end - _newDate;
            TxtBoxInput.Focus();
        }

        /// <summary>
        /// Adds the entry; on Edit the caller then opens its editor on it.
        /// </summary>
        private void Create(CalendarAction action)
        {
            DateTime start = _newDate + startTime.Time;
            DateTime end = _newDate + endTime.Time;
            // An end that is not after the start is replaced by a half-hour entry: a start of
            // 14:00 and an end of 13:00 give 14:00 to 14:30.
            if (end <= start)
                end = start.AddMinutes(30);
            // The alert box counts as on only when it is checked, not when it is unset.
            ICalendarItem item = _provider.AddCalendarItem(TxtBoxInput.Text, start, end, cbxAlert.IsChecked == true);
            if (OnEditCalendar != null)
                OnEditCalendar(this, new CalendarEventArgs(action) { Item = item });
            DoExit();
        }

        public void ClearControlData()
        {
            // Only the subject and the alert box are reset; the day and times stay until the next
            // SetTime.
            TxtBoxInput.Text = string.Empty;
            cbxAlert.IsChecked = false;
        }

        private void DoExit()
        {
            ClearControlData();
            if (OnExit != null)
                OnExit(this, EventArgs.Empty);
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
