using System.Windows.Controls;

using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// RestoreFileConflictForm.xaml 的交互逻辑
    /// </summary>
    public partial class RestoreFileConflictForm : WPFBaseForm
    {
    }
}
