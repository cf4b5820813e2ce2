/*
 * Code-behind of the guide's connected step: a click on the function button is passed on as
 * FuncClick, with this control as the sender.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using WPFUILib;
namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
  /// <summary>
  /// ConnectedControl.xaml 的交互逻辑
  /// </summary>
  public partial class ConnectedControl : UserControl
  {
    public ConnectedControl()
    {
      this.InitializeComponent();
    }

    public event EventHandler FuncClick;

    private void btnFunc_Click(object sender, RoutedEventArgs e)
    {
      if (FuncClick != null)
        FuncClick(this, EventArgs.Empty);
    }
  }
}
