using WPFUILib;
using PriviZo.Core.Provider.Model.System.Device.Connection;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
  /// <summary>
  /// InitializeControl.xaml 的交互逻辑
  /// </summary>
  public partial class InitializeControl : UserControl
  {
    private List<ItemClass> _ltItems = new List<ItemClass>();
    private IConnetionGuideForm _guideForm;
    /// <summary>
    /// Refreshes the displayed text after the language changes.
    /// </summary>
    private void mLanguageService_LanguageChanged(object sender, EventArgs e)
    {
      SetInterface();
    }

    /// <summary>
    /// Next always leads to component installation. In this class the Setting step is reached only
    /// through GoToSettingStep.
    /// </summary>
    private void btnNext_Click(object sender, RoutedEventArgs e)
    {
      this._guideForm.SetStep(GuideStep.InstallComponents);
    }

    private void GoToSettingStep()
    {
      this._guideForm.SetStep(GuideStep.Setting);
    }
  }
}
