using System;
using System.Globalization;
using System.Windows.Data;
using System.Runtime.CompilerServices;

namespace PriviZo.Core.Provider.UI
{
    public partial class DateTimeConverter : IValueConverter
    {
      
        /// <summary>
        /// Static and shared by every converter instance; null until it is assigned.
        /// </summary>
        public static string[] weekDays;

        /// <summary>
        /// A time of today as "HH:mm"; of the last six days as the weekday (weekDays, by DayOfWeek, where
        /// the screen set them, else the culture's names) and the time; older ones as "yyyy-MM-dd HH:mm".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (!(value is DateTime))
                return string.Empty;
            DateTime time = (DateTime)value;
            int days = (DateTime.Today - time.Date).Days;
            if (days == 0)
                return time.ToString("HH:mm");
            if (days > 0 && days < 7)
            {
                string day = weekDays != null && weekDays.Length == 7 ? weekDays[(int)time.DayOfWeek] : culture.DateTimeFormat.GetDayName(time.DayOfWeek);
                return day + " " + time.ToString("HH:mm");
            }
            return time.ToString("yyyy-MM-dd HH:mm");
        }

        /// <summary>
        /// One-way only; this throws if it is used in a TwoWay binding.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
