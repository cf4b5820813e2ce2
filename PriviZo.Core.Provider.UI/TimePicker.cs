using System;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Picks a time of day in half-hour steps (NewDayItem's start and end).
    /// </summary>
    public class TimePicker : ComboBox
    {
        public TimePicker()
        {
            for (int i = 0; i < 48; i++)
                Items.Add(TimeSpan.FromMinutes(i * 30));
            ItemStringFormat = @"hh\:mm";
            SelectedIndex = 0;
        }

        public TimeSpan Time
        {
            get { return SelectedItem is TimeSpan ? (TimeSpan)SelectedItem : TimeSpan.Zero; }
            set { SelectedIndex = Math.Max(0, Math.Min(47, (int)(value.TotalMinutes / 30))); }
        }
    }
}
