using System;

namespace PriviZo.Platform.Android.AndroidProvider.Wallpaper
{
    public class WallPaperService
    {
        private const string WALLPAPER_PATH = "sdcard/wallpaper";
        public event EventHandler DeamonError;
    }
}
