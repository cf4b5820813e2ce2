using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;



using PriviZo.Core.Device;
using Utility.Extensions;
using PriviZo.Core.Provider.Organizer;
using System.Windows.Interop;
using WPFUILib;
using PriviZo.Widget.WPF.MessageBox;
using PriviZo.Core.Provider;
using Microsoft.Win32;
using PriviZo.Core.Device.File;
using System.Windows.Markup;
using PriviZo.Widget.WPF;
using PriviZo.Core.Provider.Message;
using Source.Provider;

using System.Windows.Threading;
using PriviZo.Core.Device.Info;

namespace PriviZo.Core.Provider.UI.Notes
{
    /// <summary>
    /// NoteControl.xaml 的交互逻辑
    /// </summary>
    public partial class NotesControl : UserControl, IComponentConnector
    { 
        #region Fields

        private BackgroundWorker _worker;
        /// <summary>
        /// Defaults to false, and OnViewEnabledPropertyChanged runs on every change.
        /// </summary>
        public static readonly DependencyProperty ViewEnabledProperty =
               DependencyProperty.Register("ViewEnabled", typeof(bool), typeof(NotesControl), 
               new PropertyMetadata(false, new PropertyChangedCallback(OnViewEnabledPropertyChanged)));

        private string currentCommand = string.Empty;
        /// <summary>
        /// Set when a note has unsaved edits.
        /// </summary>
        private bool _dirty = false;
        /// <summary>
        /// Starts true, so the first cancel can be treated differently from later ones.
        /// </summary>
        private bool _firstCancel = true;
 
        #endregion

        #region 公共属性

        /// <summary>
        /// 禁用全部操作按钮标记，保存时用
        /// </summary>
        public bool ViewEnabled
        {
            get { return (bool)GetValue(ViewEnabledProperty); }
            set { SetValue(ViewEnabledProperty, value); }
        }

        #endregion

        #region Private Methods
        /// <summary>
        /// 刷新
        /// </summary>
        private void Refresh()
        {
            // An empty argument array means Initialize runs with no parameters.
            Initialize(new object[0]);
        }
		
        #endregion private method

        #region Event Handle

        private void button_Save_Click(object sender, RoutedEventArgs e)
        {
            Save();
        }

        private void button_Cancel_Click(object sender, RoutedEventArgs e)
        {
            UnDo();
        }

        void txtSearch_TextChanged(object sender, TextChangedEventArgs e)
        {
            Filter();
        }
        #endregion

    }
}
