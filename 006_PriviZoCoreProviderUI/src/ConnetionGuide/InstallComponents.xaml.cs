using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Model.System.Device.Connection;
using PriviZo.Core.Provider.Model.System;
using PriviZo.Core.Provider.Model.System.Device;

namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
  /// <summary>
  /// InstallComponents.xaml 的交互逻辑
  /// </summary>
  public partial class InstallComponents : UserControl
  {
    private bool _isDownloading;

    private bool _isInstalling;

    private IConnetionGuideForm _guideForm;

    /// <summary>
    /// Reapplies interface text when the language changes.
    /// </summary>
    private void mLanguageService_LanguageChanged(object sender, EventArgs e)
    {
      this.SetInterface();
    }

    /// <summary>
    /// This overload passes an empty string to the string overload.
    /// </summary>
    private void DoInstallComponent()
    {
      this.DoInstallComponent(string.Empty);
    }

    private void OnDownFail()
    {
      this.DoDownFail();
    }
  }
}
