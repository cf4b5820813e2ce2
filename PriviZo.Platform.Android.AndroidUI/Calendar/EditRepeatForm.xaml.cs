/*
 * Code-behind for a form derived from WPFBaseForm that adds no behaviour of its own.
 */
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Platform.Android.AndroidUI.Calendar
{
    /// <summary>
    /// EditRepeatForm.xaml 的交互逻辑
    /// </summary>
    public partial class EditRepeatForm : WPFBaseForm
    {
        public EditRepeatForm()
        {
            // Loads the paired XAML layout.
            InitializeComponent();
        }
    }
}
