/*
 * Formats a message's sender as a name with the number, or the number alone.
 */
using System;
using System.Windows.Data;
using System.Globalization;
using PriviZo.Core.Provider.Message;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSDataNameNumberConvert : IValueConverter
    {
        /// <summary>
        /// A message's "Name (Number)", or the number alone for a stranger.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            SMS sms = value as SMS;
            if (sms == null)
                return string.Empty;
            // For example, Name "Home" and Number "12345" give "Home (12345)", while an empty name
            // gives just "12345". A value that is not an SMS gives an empty string.
            return string.IsNullOrEmpty(sms.Name) ? sms.Number : string.Format("{0} ({1})", sms.Name, sms.Number);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
