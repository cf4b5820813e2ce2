/*
 * Maps a bool to the SMS button's Visibility: only a boxed true gives Visible; false, null or any
 * other type gives Collapsed. Mapping back is not possible.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSButtonVisibleConvert : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// True gives Visible, anything else Collapsed.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return value is bool && (bool)value ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// One-way visibility converter; ConvertBack always throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }

        #endregion
    }
}
