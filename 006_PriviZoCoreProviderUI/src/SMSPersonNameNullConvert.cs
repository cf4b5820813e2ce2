using System;
using System.Windows.Data;
using System.Globalization;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 如果不存在聊天人昵称，返回号码
    /// </summary>
    public partial class SMSPersonNameNullConvert : IValueConverter
    {
        /// <summary>
        /// One-way only; a shown name can't be mapped back.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
