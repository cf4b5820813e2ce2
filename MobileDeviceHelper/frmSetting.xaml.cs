/*
 * Code for the single settings window. InitSetting rebuilds three pages of generated rows from
 * ConfigManager and records each generated control in mFields. It also loads the fixed backup
 * controls. SaveSetting writes all of these back and saves, and it runs only from OK. Page
 * visibility follows the tree selection, whose item order matches SettingType. ShowForm reuses the
 * one instance and reloads it from config on each later call, so edits not saved with OK are
 * dropped.
 */
using System.Windows.Controls;
using System.Windows;
using WPFUILib;
using System.ComponentModel;
using System.Collections.Generic;

namespace MobileDeviceHelper
{
    public partial class frmSetting : WPFBaseForm
    {
        public frmSetting(ConfigManager config)
        {
            mBolAllowClose = false;
            _setType = SettingType.None;
            this.InitializeComponent();

            // This runs before _config is set and InitSetting fills the pages, which is fine
            // because the selection handler only toggles page visibility.
            this.tvwGroupList.Groups[0].Items[0].IsSelected = true;
            _config = config;

            InitSetting();
        }

        private SettingType _setType;
        private ConfigManager _config;
        /// <summary>The page rows InitSetting made, each with its setting.</summary>
        private readonly List<KeyValuePair<SettingName, Control>> mFields = new List<KeyValuePair<SettingName, Control>>();
        static frmSetting mInstance;

        /// <summary>Shows the settings on the given page, creating the window the first time.</summary>
        internal static void ShowForm(ConfigManager config, SettingType type)
        {
            if (mInstance == null)
                mInstance = new frmSetting(config);
            else
                mInstance.InitSetting();
            // (int)type - 1 maps BaseSetting (1) to item 0 and BackupSetting (4) to item 3.
            // SettingType.None would give -1, so callers pass a real page.
            mInstance.tvwGroupList.Groups[0].Items[(int)type - 1].IsSelected = true;
            mInstance.Show();
            mInstance.Activate();
        }

        /// <summary>
        /// Fills the pages from the config: one row a setting (the SettingName groups: base,
        /// download, auto update), a check box for true/false values; the backup page has its own.
        /// </summary>
        private void InitSetting()
        {
            // Clearing first keeps mFields matched to the freshly built controls, so SaveSetting
            // never reads discarded ones.
            mFields.Clear();
            StackPanel[] pages = { pnlBase, pnlDownload, pnlAutoUpdate };
            // Each page runs from its first name up to, but not including, the next entry;
            // OptionalUpdate + 1 ends the last page. Example: page 0 has four names (AutoStart to
            // ExitType), page 1 eight, and page 2 five.
            SettingName[] firsts = { SettingName.AutoStart, SettingName.AutoDownload, SettingName.UpdateType, SettingName.OptionalUpdate + 1 };
            for (int page = 0; page < pages.Length; page++)
            {
                pages[page].Children.Clear();
                for (SettingName name = firsts[page]; name < firsts[page + 1]; name++)
                {
                    string value = _config[name];
                    Control field;
                    // Only the exact texts "true" and "false" give a check box. Any other value,
                    // including other casings or null, gives a text box.
                    if (value == "true" || value == "false")
                        field = new CheckBox { Content = name.ToString(), IsChecked = value == "true" };
                    else
                        field = new TextBox { Text = value };
                    field.Margin = new Thickness(0, 2, 0, 2);
                    // Only text boxes get a caption line, because check boxes carry the name as
                    // their content.
                    if (field is TextBox)
                        pages[page].Children.Add(new TextBlock { Text = name.ToString() });
                    pages[page].Children.Add(field);
                    mFields.Add(new KeyValuePair<SettingName, Control>(name, field));
                }
            }
            // Backup values use string keys rather than SettingName, and their controls are fixed,
            // not generated.
            chkBackupAlert.IsChecked = _config.GetValue("BackupAlert") == "true";
            // This is set explicitly because the Checked/Unchecked handlers run only when
            // IsChecked actually changes.
            txtStartTime.IsEnabled = chkBackupAlert.IsChecked == true;
            txtStartTime.Text = _config.GetValue("BackupStartTime");
        }

        private void SaveSetting()
        {
            foreach (KeyValuePair<SettingName, Control> field in mFields)
            {
                CheckBox check = field.Value as CheckBox;
                // Check boxes save "true"/"false", the same text InitSetting tests, so a field
                // keeps its control type on reload. Text boxes save their text as typed.
                _config[field.Key] = check != null ? (check.IsChecked == true ? "true" : "false") : ((TextBox)field.Value).Text;
            }
            _config.SetValue("BackupAlert", chkBackupAlert.IsChecked == true ? "true" : "false");
            _config.SetValue("BackupStartTime", txtStartTime.Text);
            _config.Save();
        }

        /// <summary>Shows the chosen page; the items stand in SettingType order.</summary>
        private void tvwGroupList_SelectionChanged(object sender, WPFGroupSelectedChangedEventArgs e)
        {
            // IndexOf + 1 turns the item's position into a SettingType; for example, item 2 gives
            // AutoUpdate (3). An item that is not found gives None and collapses every page.
            _setType = (SettingType)(tvwGroupList.Groups[0].Items.IndexOf(e.Item) + 1);
            StackPanel[] pages = { pnlBase, pnlDownload, pnlAutoUpdate, pnlBackup };
            for (int i = 0; i < pages.Length; i++)
                pages[i].Visibility = (int)_setType == i + 1 ? Visibility.Visible : Visibility.Collapsed;
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // This is the only caller of SaveSetting, so Cancel or closing the window leaves the
            // config untouched.
            SaveSetting();
            this.Close();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void chkBackupAlert_Checked(object sender, RoutedEventArgs e)
        {
            txtStartTime.IsEnabled = true;
        }

        private void chkBackupAlert_Unchecked(object sender, RoutedEventArgs e)
        {
            txtStartTime.IsEnabled = false;
        }

        private void frmSetting_Closing(object sender, CancelEventArgs e)
        {
            this.OnFormClosing(e);
        }
    }
}
