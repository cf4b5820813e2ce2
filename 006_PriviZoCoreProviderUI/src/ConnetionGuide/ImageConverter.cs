using System.Windows.Data;

namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
  public partial class ImageConverter : IValueConverter
  {
  }
}
