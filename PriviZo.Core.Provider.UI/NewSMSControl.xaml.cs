using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using PriviZo.Core.Provider.Message;
using Screen = System.Windows.Forms.Screen;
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
    private List<SMS> mList;
    private Window mWindow;

    public NewSMSControl()
    {
      InitializeComponent();
      _Timer = new Timer { Interval = 3000 };
      _Timer.Tick += _Timer_Tick;
    }

    /// <summary>
    /// Shows the new messages one after another, three seconds each, in a small window at the
    /// bottom right of the screen's working area; the window closes after the last.
    /// </summary>
    public void Show(List<SMS> list)
    {
      mList = list;
      _Index = 0;
      DataContext = mList[0];
      System.Drawing.Rectangle area = Screen.PrimaryScreen.WorkingArea;
      mWindow = new Window
      {
        Content = this, Width = 280, Height = 110, Topmost = true, ShowInTaskbar = false,
        WindowStyle = WindowStyle.ToolWindow, ResizeMode = ResizeMode.NoResize,
        Left = area.Right - 280, Top = area.Bottom - 110
      };
      mWindow.Closed += delegate { _Timer.Stop(); };
      mWindow.Show();
      _Timer.Start();
    }

    private void _Timer_Tick(object sender, EventArgs e)
    {
      _Index++;
      if (_Index < mList.Count)
        DataContext = mList[_Index];
      else
        mWindow.Close();
    }
  }
}
