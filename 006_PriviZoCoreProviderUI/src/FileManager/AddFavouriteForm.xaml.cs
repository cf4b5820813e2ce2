using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI.FileManager
{
    /// <summary>
    /// AddFavoutiteForm.xaml 的交互逻辑
    /// </summary>
    public partial class AddFavoutiteForm : FuncBaseForm
    {
        /// <summary>
        /// Marks whether the form adds a new favourite or edits an existing one; defaults to ADD.
        /// </summary>
        private OperMode _OperMode;
    }
}
