/*
 * Shows a contact name, or the localized stranger text when there is no name.
 */
using System;
using System.Windows.Data;
using System.Globalization;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSDataNameNullConvert : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// The name, or the stranger text when there is none.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            string name = value as string;
            // Null, an empty string and any non-string value all give the stranger text.
            return string.IsNullOrEmpty(name) ? global::Language.Resources.SMS_Stranger : name;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }

        #endregion
    }
}
