/*
 * The guide step that puts the connection component on the machine. A button press downloads the
 * package through the injected IComponentInstaller on a background worker, then installs the
 * downloaded file on a second worker. On success the guide moves to the connected step; on failure
 * a status text is shown and the button is enabled again. Two flags allow only one download or
 * install at a time, and the texts follow the language service.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;
using PriviZo.Core.Provider.Model.System.Device.Connection;
using PriviZo.Core.Framework.Service;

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

    private IComponentInstaller mInstaller;

    private LanguageService mLanguageService;

    public InstallComponents(IConnetionGuideForm guideForm, IComponentInstaller installer, LanguageService languageService)
    {
      InitializeComponent();
      _guideForm = guideForm;
      mInstaller = installer;
      mLanguageService = languageService;
      mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
      SetInterface();
    }

    private void SetInterface()
    {
      global::Language.Resources.Culture = mLanguageService.Culture;
      txtTitle.Text = global::Language.Resources.InstallComponents_Title;
      btnInstall.Content = global::Language.Resources.InstallComponents_Install;
    }

    private void btnInstall_Click(object sender, RoutedEventArgs e)
    {
      DoInstallComponent();
    }

    /// <summary>
    /// Installs the package at path; with no path the package is downloaded first. Once it is
    /// installed the guide goes on to the connected step.
    /// </summary>
    private void DoInstallComponent(string path)
    {
      // A press while a worker is running is ignored; the flags are set and cleared only on the UI
      // thread, here and in the completion handlers.
      if (_isDownloading || _isInstalling) return;
      btnInstall.IsEnabled = false;
      BackgroundWorker worker = new BackgroundWorker();
      if (string.IsNullOrEmpty(path))
      {
        _isDownloading = true;
        txtStatus.Text = global::Language.Resources.InstallComponents_Downloading;
        worker.DoWork += (s, e) => e.Result = mInstaller.DownloadComponent();
        worker.RunWorkerCompleted += (s, e) =>
        {
          // Cleared before the recursive call below, or the guard at the top would stop the
          // install that follows.
          _isDownloading = false;
          // An exception in the download and a null or empty result both count as a failed
          // download.
          string file = e.Error == null ? e.Result as string : null;
          if (string.IsNullOrEmpty(file))
            DoDownFail();
          else
            DoInstallComponent(file);
        };
      }
      else
      {
        _isInstalling = true;
        txtStatus.Text = global::Language.Resources.InstallComponents_Installing;
        worker.DoWork += (s, e) => e.Result = mInstaller.InstallComponent(path);
        worker.RunWorkerCompleted += (s, e) =>
        {
          _isInstalling = false;
          // Reading Result after an error throws, so Error is checked first; the cast expects
          // InstallComponent to return a bool.
          if (e.Error == null && (bool)e.Result)
          {
            _guideForm.SetStep(GuideStep.Connected);
            return;
          }
          txtStatus.Text = global::Language.Resources.InstallComponents_InstallFail;
          btnInstall.IsEnabled = true;
        };
      }
      worker.RunWorkerAsync();
    }

    /// <summary>
    /// The download failed: says so and lets the user try again.
    /// </summary>
    private void DoDownFail()
    {
      txtStatus.Text = global::Language.Resources.InstallComponents_DownFail;
      btnInstall.IsEnabled = true;
    }

    private void mLanguageService_LanguageChanged(object sender, EventArgs e)
    {
      this.SetInterface();
    }

    private void DoInstallComponent()
    {
      // An empty path selects the download branch, so a press always starts with a download.
      this.DoInstallComponent(string.Empty);
    }
  }
}
