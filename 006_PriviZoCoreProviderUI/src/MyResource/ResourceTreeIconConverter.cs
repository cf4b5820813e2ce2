using System;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Provider.MultiMedia;


using System.Windows.Controls;
namespace PriviZo.Core.Provider.UI.MyResource
{
    public partial class ResourceTreeIconConverter : IValueConverter
    {

        #region IValueConverter Members

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Icons are display only; any binding that writes back through this converter throws.
            throw new NotSupportedException("ConvertBack not supported");
        }

       
      
        #endregion
    
    }
}
