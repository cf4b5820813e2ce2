/*
 * Reads and writes the helper's settings through a custom ConfigContext section of an exe config
 * file, either the program's own or one given by path. The indexer routes each SettingName by its
 * spelling. Names ending in Path go to the save-path collection, keyed without that suffix.
 * AutoDownload goes to the download-center element, and every other name goes to the general
 * settings. Changes stay in memory until Save writes the file.
 */
using System;
using System.Configuration;
using System.IO;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper
{
    /// <summary>
    /// The helper's settings in its config file (section ConfigContext): the save path of each
    /// category in DownloadSavePaths, AutoDownload in DownloadCenter, every other setting in
    /// GeneralSettings.
    /// </summary>
    public class ConfigManager
    {
        private readonly Configuration mConfig;

        /// <summary>The program's own config file (MobileDeviceHelper.exe.config).</summary>
        public ConfigManager()
            : this(ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None))
        {
        }

        public ConfigManager(string configFile)
            : this(ConfigurationManager.OpenMappedExeConfiguration(new ExeConfigurationFileMap { ExeConfigFilename = configFile }, ConfigurationUserLevel.None))
        {
        }

        private ConfigManager(Configuration config)
        {
            mConfig = config;
            // The section must be declared in the file; without it GetSection returns null and
            // Context stays null.
            Context = (ConfigContext)config.GetSection("ConfigContext");
        }

        public ConfigContext Context { get; private set; }

        public string FilePath { get { return mConfig.FilePath; } }

        public string this[SettingName name]
        {
            get
            {
                string key = name.ToString();
                if (key.EndsWith("Path"))
                {
                    // The four characters of "Path" are cut off the key: SoftwarePath, for
                    // example, is looked up as Software, and a category with no entry reads as
                    // null.
                    DownloadSavePath path = Context.DownloadSavePaths[key.Substring(0, key.Length - 4)];
                    return path == null ? null : path.Path;
                }
                if (name == SettingName.AutoDownload)
                    return Context.DownloadCenter.AutoDownload;
                // A name that matches neither rule above falls through to the general settings.
                return GetValue(key);
            }
            set
            {
                string key = name.ToString();
                // The same suffix rule as the getter, so a value written under SoftwarePath is
                // read back under SoftwarePath.
                if (key.EndsWith("Path"))
                    Context.DownloadSavePaths.Add(new DownloadSavePath(key.Substring(0, key.Length - 4), value));
                else if (name == SettingName.AutoDownload)
                    Context.DownloadCenter.AutoDownload = value;
                else
                    SetValue(key, value);
            }
        }

        /// <summary>A general setting by name; null when the file has none.</summary>
        public string GetValue(string name)
        {
            Setting setting = Context.GeneralSettings[name];
            return setting == null ? null : setting.Value;
        }

        public void SetValue(string name, string value)
        {
            Context.GeneralSettings.Add(new Setting(name, value));
        }

        /// <summary>The folder that downloads of the category go to (relative paths start at the program's folder).</summary>
        public string GetSavePath(Catagory catagory)
        {
            SettingName name;
            switch (catagory)
            {
                case Catagory.Software: name = SettingName.SoftwarePath; break;
                case Catagory.MediaFile: name = SettingName.MediaPath; break;
                case Catagory.Ringtone: name = SettingName.RingtonePath; break;
                case Catagory.Wallpaper: name = SettingName.WallpaperPath; break;
                case Catagory.Theme: name = SettingName.ThemePath; break;
                case Catagory.EBook: name = SettingName.EbookPath; break;
                // Every other category value shares the OtherPath folder.
                default: name = SettingName.OtherPath; break;
            }
            // Path.Combine returns the second part unchanged when it is rooted, so an absolute
            // setting is used as it stands. A missing setting becomes the Download folder beside
            // the executable.
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, this[name] ?? "Download");
        }

        public void Save()
        {
            // Full mode writes every property of the sections, not only the ones that changed.
            mConfig.Save(ConfigurationSaveMode.Full);
        }
    }
}
