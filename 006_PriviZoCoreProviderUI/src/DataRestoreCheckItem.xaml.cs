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
        /// targets in XAML.
        /// </summary>
        public ImageSource Image
        {
            get;
            set;
        }

        public string Title
        {
            get;
            set;
        }

        public bool Checked
        {
            get;
            set;
        }

        #endregion
    }
}
