using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// DataRestoreCheckItem.xaml 的交互逻辑
    /// </summary>
    public partial class DataRestoreCheckItem : UserControl
    {
        public DataRestoreCheckItem()
        {
            InitializeComponent();
        }

        #region Properties

        /// <summary>
        /// These are plain CLR properties, not dependency properties, so they cannot be binding
        /// targets in XAML; they show through the image and the check box.
        /// </summary>
        public ImageSource Image
        {
            get { return ImageControl.Source; }
            set { ImageControl.Source = value; }
        }

        public string Title
        {
            get { return (string)CheckBoxControl.Content; }
            set { CheckBoxControl.Content = value; }
        }

        public bool Checked
        {
            get { return CheckBoxControl.IsChecked == true; }
            set { CheckBoxControl.IsChecked = value; }
        }

        #endregion
    }
}
