using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using Provider.Component;
using Framework.Foundation;
using Framework.Data;
using Device;
namespace PriviZo.Core.Provider.UI
{
    public partial class CallHistoryControl : UserControl
    {
    }
}
