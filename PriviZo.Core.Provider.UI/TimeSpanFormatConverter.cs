/*
 * Shows a TimeSpan as hours, minutes and seconds, and parses text back with the binding culture.
 * Days are not shown, so 1 day 2 hours shows as 02:00:00.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// A TimeSpan as "hh:mm:ss", and back.
    /// </summary>
    public partial class TimeSpanFormatConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return value is TimeSpan ? ((TimeSpan)value).ToString("hh\\:mm\\:ss") : string.Empty;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            TimeSpan span;
            // Text that is not a string, or fails to parse, becomes TimeSpan.Zero instead of a
            // binding error.
            return TimeSpan.TryParse(value as string, culture, out span) ? span : TimeSpan.Zero;
        }
    }
}
