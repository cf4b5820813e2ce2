/*
 * The first step of the connection guide: it lists the two steps ahead by their localized names,
 * and Next moves the guide on to component installation. The texts are applied once at
 * construction and again on every LanguageChanged of the language service. The items keep only
 * resource keys, and their shown names are rewritten in place each time.
 */
using WPFUILib;
using PriviZo.Core.Framework.Service;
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
    private LanguageService mLanguageService;

    public InitializeControl(IConnetionGuideForm guideForm, LanguageService languageService)
    {
      InitializeComponent();
      _guideForm = guideForm;
      // Names start empty and are filled from the keys by SetInterface, so it must run after the
      // items are added.
      _ltItems.Add(new ItemClass("", "InitializeControl_ItemInstall"));
      _ltItems.Add(new ItemClass("", "InitializeControl_ItemStart"));
      lstItems.ItemsSource = _ltItems;
      mLanguageService = languageService;
      mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
      SetInterface();
    }

    /// <summary>
    /// Applies the texts of the current language; each item's name is read again by its key.
    /// </summary>
    private void SetInterface()
    {
      // Resources.Culture is shared static state; setting it first makes the resource reads below
      // use this service's language.
      global::Language.Resources.Culture = mLanguageService.Culture;
      txtTitle.Text = global::Language.Resources.InitializeControl_Title;
      btnNext.Content = global::Language.Resources.InitializeControl_Next;
      foreach (ItemClass item in _ltItems)
        item.Name = global::Language.Resources.ResourceManager.GetString(item.NameKey, global::Language.Resources.Culture);
      // The items are changed in place, not replaced, so the list needs a refresh to redraw their
      // names.
      lstItems.Items.Refresh();
    }
    private void mLanguageService_LanguageChanged(object sender, EventArgs e)
    {
      SetInterface();
    }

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
