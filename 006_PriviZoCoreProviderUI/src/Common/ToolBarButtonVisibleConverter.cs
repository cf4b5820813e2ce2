using System.Windows.Data;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Framework.UI;

namespace PriviZo.Core.Provider.UI.Common
{
    public partial class ToolBarButtonVisibleConverter : IValueConverter
    {
    }
}
