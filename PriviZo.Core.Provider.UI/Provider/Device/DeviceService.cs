using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Device
{
    /// <summary>
    /// The phone's wallpapers and themes, got by WallpaperControl and ThemeControl through
    /// IApplication.GetProvider. Files are handed out as local copies (paths) of the phone's files.
    /// </summary>
    public abstract class DeviceService : IProvider
    {
        public abstract IList<string> GetWallpapers();
        public abstract void AddWallpaper(string file);
        public abstract void DeleteWallpaper(string wallpaper);
        public abstract void SetWallpaper(string wallpaper);
        /// <summary>One preview picture a theme on the phone, named after the theme.</summary>
        public abstract IList<string> GetThemes();
        public abstract void InstallTheme(string zipFile);
        public abstract void ExportTheme(string theme, string zipFile);
        public abstract void DeleteTheme(string theme);
        public abstract void SetTheme(string theme);
    }
}
