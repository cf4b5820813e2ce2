using System;
using System.Globalization;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class CutMaskLeftConverter :IValueConverter
    {
        #region IValueConverter 成员

        /// <summary>
        /// This converter works one way only: converting back always throws NotSupportedException.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
