using System;
using System.Windows.Data;
using MyResourceProvider.Model;
using PriviZo.Core.Provider.Model.System.Device;
using WPFUILib;
namespace PriviZo.Core.Provider.UI.MyResource
{
  public partial class ResourceTypeImageConverter:IValueConverter
  {
    /// <summary>
    /// One-way only; converting back throws NotSupportedException.
    /// </summary>
    public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
    {
      throw new NotSupportedException("ConvertBack not supported");
    }
  }
}
