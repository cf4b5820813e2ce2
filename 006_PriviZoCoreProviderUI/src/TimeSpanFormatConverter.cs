using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class TimeSpanFormatConverter : IValueConverter
    {
    }
}
