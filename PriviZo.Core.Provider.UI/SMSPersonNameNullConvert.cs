/*
 * Gives the name to show for a message's other party: the SMS's Name, or its Number when Name is
 * null or empty. A value that is not an SMS gives an empty string.
 */
using System;
using System.Windows.Data;
using System.Globalization;
using PriviZo.Core.Provider.Message;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 如果不存在聊天人昵称，返回号码
    /// </summary>
    public partial class SMSPersonNameNullConvert : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            SMS sms = value as SMS;
            if (sms == null)
                return string.Empty;
            return string.IsNullOrEmpty(sms.Name) ? sms.Number : sms.Name;
        }

        /// <summary>
        /// One-way only; a shown name can't be mapped back.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
