/*
 * Wraps a date picker so that a birthday is held as text whose year counts from 1900, with a title
 * label above it. Birthday converts in both directions through GetBirthday and SetBirthday, and
 * each change of the picker's text raises ValueChanged.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for BirthdayPicker.xaml
    /// </summary>
    public partial class BirthdayPicker : UserControl
    {
        public event EventHandler ValueChanged;

        public BirthdayPicker()
        {
            InitializeComponent();

            // Changes to the date picker's text are routed through this control's handler.
            picker.TextChanged += new EventHandler<TextChangedEventArgs>(picker_TextChanged);
        }

        /// <summary>
        /// 相对时间(以1900年为计算时间. 如:2012年对应的为112(2012-1900))
        /// </summary>
        public string Birthday
        {
            get { return GetBirthday(); }
            set { SetBirthday(value); }
        }

        public string Title
        {
            get { return lblTitle.Text; }
            set { lblTitle.Text = value; }
        }

        public string DefaultValue
        {
            set { }
        }

        /// <summary>
        /// ValueChanged carries no data, so handlers read Birthday to get the new value.
        /// </summary>
        private void picker_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        /// <summary>
        /// "yyy-MM-dd" with the year counted from 1900 (2012-05-01 -> "112-05-01"); empty when no date is picked.
        /// </summary>
        private string GetBirthday()
        {
            DateTime? date = picker.SelectedDate;
            if (!date.HasValue)
                return string.Empty;
            return string.Format("{0}-{1:00}-{2:00}", date.Value.Year - 1900, date.Value.Month, date.Value.Day);
        }

        private void SetBirthday(string value)
        {
            // A null value is treated as empty, which splits into one part and clears the picker.
            string[] parts = (value ?? string.Empty).Split('-');
            int year, month, day;
            // The year must stay below 8100 because 8099 + 1900 = 9999, the largest year DateTime
            // accepts. DaysInMonth keeps the DateTime constructor from throwing: "112-02-30" fails
            // because February 2012 has 29 days, so the picker is cleared. Single digits such as
            // "112-2-5" still parse.
            if (parts.Length == 3 && int.TryParse(parts[0], out year) && int.TryParse(parts[1], out month)
                && int.TryParse(parts[2], out day) && year >= 0 && year < 8100 && month >= 1 && month <= 12 && day >= 1
                && day <= DateTime.DaysInMonth(year + 1900, month))
                picker.SelectedDate = new DateTime(year + 1900, month, day);
            else
                picker.SelectedDate = null;
        }
    }
}
