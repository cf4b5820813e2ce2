using System;
using System.Windows.Data;
using System.Globalization;
using PriviZo.Core.Provider.Datastore.Kind.DataObject;
using PriviZo.Core.Provider.Service;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSDataNameNumberConvert : IValueConverter
    {
        /// <summary>
        /// One-way only; ConvertBack always throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
