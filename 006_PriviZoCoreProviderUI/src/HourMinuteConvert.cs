using System;
using System.Windows.Data;
using System.Globalization;

namespace PriviZo.Core.Provider.UI
{
    public partial class HourMinuteConvert : IValueConverter
    {
        /// <summary>
        /// A time (DateTime or TimeSpan) as hours and minutes, "HH:mm".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is DateTime)
                return ((DateTime)value).ToString("HH:mm", culture);
            if (value is TimeSpan)
                return ((TimeSpan)value).ToString(@"hh\:mm", culture);
            return string.Empty;
        }

        /// <summary>
        /// One-way only; a binding that writes back throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
