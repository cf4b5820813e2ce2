/*
 * Code-behind for TestDialogForm, a WPFBaseForm-derived form with no behaviour beyond its XAML.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Platform.Android.AndroidUI.CallHistory
{
    /// <summary>
    /// TestDialog.xaml 的交互逻辑
    /// </summary>
    public partial class TestDialogForm : WPFBaseForm
    {
        public TestDialogForm()
        {
            // Named XAML elements are null until this call runs.
            InitializeComponent();
        }
    }
}
