/*
 * A list of downloaded applications that passes its install, delete, redownload, double-click and
 * detail actions to a host as events. The host reads the selection through lstDownload. Redownload
 * can be reached from a button or from a context menu built in code, and both raise the same
 * event.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PriviZo.Core.Provider.Context;
using ParsingModel.Provider.Service;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Application
{
    /// <summary>
    /// DownLoadList.xaml 的交互逻辑
    /// </summary>
    public partial class DownLoadList : UserControl
    {
        /// <summary>
        /// Button clicks are passed out as plain events, the redownload with the list as sender. A click
        /// with no subscriber does nothing.
        /// </summary>
        public DownLoadList()
        {
            InitializeComponent();
            // The redownload button and the menu item both send the list itself.
            // ApplicationControl.btnReDownload_Click casts the sender to DownLoadList to read
            // lstDownload.SelectedItem. The install and delete events pass on the button as
            // sender.
            btnReDownload.Click += (o, e) => { if (OnReDownload != null) OnReDownload(this, e); };
            btnInstall.Click += (o, e) => { if (OnInstall != null) OnInstall(o, e); };
            btnDelete.Click += (o, e) => { if (OnDelete != null) OnDelete(o, e); };
            // The context menu has a single entry whose text comes from resources. It raises
            // OnReDownload through menu_Click.
            MenuItem reDownload = new MenuItem() { Header = global::Language.Resources.AppView_ReDownload };
            reDownload.Click += menu_Click;
            menu = new ContextMenu();
            menu.Items.Add(reDownload);
            lstDownload.ContextMenu = menu;
        }

        ContextMenu menu;

        public event RoutedEventHandler OnReDownload;
        public event EventHandler OnInstall;
        public event EventHandler OnDelete;
        public event EventHandler OnMouseDoubleClick;

        private void lstDownload_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (this.OnMouseDoubleClick != null)
                this.OnMouseDoubleClick(sender, e);
        }

        void menu_Click(object sender, RoutedEventArgs e)
        {
            if (OnReDownload != null)
                OnReDownload(this, e);
        }

        public event RoutedEventHandler OnAppDetailClick;

        /// <summary>
        /// Passes on the original sender, so the handler can tell which row's detail was asked for.
        /// </summary>
        private void AppDetailClick(object sender, RoutedEventArgs e)
        {
            if (OnAppDetailClick !=null)
            {
                OnAppDetailClick(sender, e);
            }
            
        }
    }
}
