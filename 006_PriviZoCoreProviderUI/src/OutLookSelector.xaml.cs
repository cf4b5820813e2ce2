using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Base;
using System.Windows.Forms;
using Microsoft.Win32;
using PriviZo.Wrapper.Contract;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// OutLookSelector.xaml 的交互逻辑
    /// </summary>
    public partial class OutLookSelector : WPFBaseForm
    {
    }
}
