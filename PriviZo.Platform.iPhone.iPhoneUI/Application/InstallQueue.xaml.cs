/*
 * A WPF user control whose constructor only loads its XAML layout.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;

namespace PriviZo.Platform.iPhone.iPhoneUI.Application
{
    /// <summary>
    /// 离线应用安装队列
    /// </summary>
    public partial class InstallQueue : UserControl
    {
        private ContextMenu menu;

        public InstallQueue()
        {
            InitializeComponent();
        }

        /// <summary>
        /// A public delegate field, not an event, so any holder can assign or invoke it.
        /// </summary>
        public EventHandler AppDeleteCompleted;
    }
}
