using System;
using System.Windows;

using System.Windows.Data;
using PriviZo.Core.Provider.MultiMedia;


namespace PriviZo.Core.Provider.UI.MyResource
{
    public partial class DownLoadCompletedImageSourceConverter : IValueConverter
    {
        #region IValueConverter Members


        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // One-way converter: writing back an image source throws.
            throw new NotImplementedException();
        }
        #endregion
    }
}
