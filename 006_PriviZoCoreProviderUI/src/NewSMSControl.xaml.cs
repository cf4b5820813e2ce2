using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using Screen = System.Windows.Forms.Screen;
using ReferenceCounter;
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// NewSMSControl.xaml 的交互逻辑
  /// </summary>
  public partial class NewSMSControl : System.Windows.Controls.UserControl
  {
    /// <summary>
    /// This resolves to the Windows Forms timer, whose Tick fires on the UI thread.
    /// </summary>
    private Timer _Timer;
    private int _Index;
  }
}
