/*
 * Formats a time as 24-hour hours and minutes for display.
 */
using System;
using System.Windows.Data;
using System.Globalization;

namespace PriviZo.Core.Provider.UI
{
    public partial class HourMinuteConvert : IValueConverter
    {
        /// <summary>
        /// A time as hours and minutes, "HH:mm".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Anything that is not a DateTime, including null, becomes an empty string; for
            // example 9:05 pm becomes "21:05".
            return value is DateTime ? ((DateTime)value).ToString("HH:mm", culture) : string.Empty;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
