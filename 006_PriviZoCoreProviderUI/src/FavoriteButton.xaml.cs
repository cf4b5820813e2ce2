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
        }

        #region Properties

        /// <summary>
        /// The setter only stores the flag.
        /// </summary>
        public bool Checked
        {
            get { return _checked; }
            set { _checked = value; }
        }

        public BitmapImage CheckedImage
        {
            get { return _imgChecked; }
            set { _imgChecked = value; }
        }

        public BitmapImage UnCheckedImage
        {
            get { return _imgUnChecked; }
            set { _imgUnChecked = value; }
        }

        /// <summary>
        /// new hides FrameworkElement.Width. Code typed as FrameworkElement, and layout, read the
        /// base property, not this field. Height below works the same way.
        /// </summary>
        public new double Width
        {
            get { return _width; }
            set { _width = value; }
        }

        public new double Height
        {
            get { return _height; }
            set { _height = value; }
        }

        #endregion
    }
}
