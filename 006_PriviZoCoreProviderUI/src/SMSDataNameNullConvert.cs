using System;
using System.Windows.Data;
using System.Globalization;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSDataNameNullConvert : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// One-way only; writing back throws NotSupportedException.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }

        #endregion
    }
}
