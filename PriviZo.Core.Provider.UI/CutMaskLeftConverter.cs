using System;
using System.Globalization;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class CutMaskLeftConverter :IValueConverter
    {
        #region IValueConverter 成员

        /// <summary>
        /// The mask's left edge, negated: the clear image inside the mask moves left by as much as
        /// the mask moves right, so it lines up with the image under the mask.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return -System.Convert.ToDouble(value, culture);
        }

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
