using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Platform.Android.AndroidUI.Calendar
{
    /// <summary>
    /// EditRepeatForm.xaml 的交互逻辑
    /// </summary>
    public class EditRepeatForm : WPFBaseForm
    {
        /// <summary>
        /// Startup runs here even though this form defines no instance constructor.
        /// </summary>
        static EditRepeatForm()
        {
            //先执行静态构造函数
            global::PriviZo.Startup();
        }
    }
}
