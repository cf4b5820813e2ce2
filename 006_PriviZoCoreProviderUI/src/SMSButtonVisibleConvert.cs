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
        /// One-way visibility converter; ConvertBack always throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }

        #endregion
    }
}
