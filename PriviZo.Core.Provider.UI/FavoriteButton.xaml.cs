using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// FavoriteButton.xaml 的交互逻辑
    /// </summary>
    public partial class FavoriteButton : UserControl
    {
        private BitmapImage _imgChecked;
        private BitmapImage _imgUnChecked;
        private bool _checked;
        private double _width;
        private double _height;

        public FavoriteButton()
        {
            InitializeComponent();
            // A click turns the mark on or off.
            MouseLeftButtonUp += delegate { Checked = !Checked; };
        }

        /// <summary>
        /// Shows the image of the current state at the button's size.
        /// </summary>
        private void ShowImage()
        {
            img.Source = _checked ? _imgChecked : _imgUnChecked;
            img.Width = _width > 0 ? _width : double.NaN;
            img.Height = _height > 0 ? _height : double.NaN;
        }

        #region Properties

        public bool Checked
        {
            get { return _checked; }
            set { _checked = value; ShowImage(); }
        }

        public BitmapImage CheckedImage
        {
            get { return _imgChecked; }
            set { _imgChecked = value; ShowImage(); }
        }

        public BitmapImage UnCheckedImage
        {
            get { return _imgUnChecked; }
            set { _imgUnChecked = value; ShowImage(); }
        }

        /// <summary>
        /// new hides FrameworkElement.Width: it sizes the image. Height below works the same way.
        /// </summary>
        public new double Width
        {
            get { return _width; }
            set { _width = value; ShowImage(); }
        }

        public new double Height
        {
            get { return _height; }
            set { _height = value; ShowImage(); }
        }

        #endregion
    }
}
