/*
 * Code-behind for a file search box that adds one string dependency property, FileDefaultText, to
 * its XAML-defined part.
 */
using System.Windows.Controls;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media.Animation;
using System.Timers;
using System.Windows.Media.Effects;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Common
{
    public partial class FileSearchTextBox
    {
        public FileSearchTextBox()
        {
            InitializeComponent();
        }

        #region 字段

        /// <summary>
        /// Registered under the name "FileDefaultText", so it does not clash with SearchTextBox's
        /// "DefaultText".
        /// </summary>
        public static readonly DependencyProperty DefaultTextProperty = DependencyProperty.Register("FileDefaultText", typeof(string), typeof(FileSearchTextBox));
        #endregion

        #region 属性

        /// <summary>
        /// Reads and writes through DefaultTextProperty, so XAML bindings to FileDefaultText and
        /// this wrapper see the same value.
        /// </summary>
        public string FileDefaultText
        {
            get { return (string)GetValue(DefaultTextProperty); }
            set { SetValue(DefaultTextProperty, value); }
        }
        #endregion
    }
}
