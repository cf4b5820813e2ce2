using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Model.Organizer;
using PriviZo.Core.Provider.Model.Organizer.Bookmark;
using PriviZo.Core.Provider.Model.Organizer.SmsInfo;
using WPFUILib;
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// Restore.xaml 的交互逻辑
  /// </summary>
  public partial class Restore : UserControl
  {
    private BackgroundWorker bkgRestore;
    private ContextMenu rightMenu;
    /// <summary>
    /// Refresh reruns InitControl, and the command arguments are ignored.
    /// </summary>
    private void btnRefresh_Command(object sender, RichCommandButtonEventArgs e)
    {
      this.InitControl();
    }
  }
}
