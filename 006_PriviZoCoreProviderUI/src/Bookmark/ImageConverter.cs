using System.Windows.Data;

namespace PriviZo.Core.Provider.UI.Bookmark
{
  public partial class ImageConverter : IValueConverter
  {
  }
}
