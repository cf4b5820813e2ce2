using System.ComponentModel;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI.Wallpaper
{
    /// <summary>
    /// A wallpaper in a list: its local file, its picture once loaded, and whether it fits one screen.
    /// </summary>
    public class WallpaperItemViewModel : INotifyPropertyChanged
    {
        private ImageSource mSource;

        public WallpaperItemViewModel(string path)
        {
            Path = path;
            Name = System.IO.Path.GetFileNameWithoutExtension(path);
        }

        public string Path { get; private set; }

        public string Name { get; private set; }

        public bool IsSingleWallpaper { get; set; }

        public ImageSource Source
        {
            get { return mSource; }
            set
            {
                mSource = value;
                if (PropertyChanged != null)
                    PropertyChanged(this, new PropertyChangedEventArgs("Source"));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
