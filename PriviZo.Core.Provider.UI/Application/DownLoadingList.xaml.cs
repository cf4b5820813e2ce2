/*
 * A list of downloads in progress whose delete, start and stop buttons and detail action are
 * passed to a host as events. A click with no subscriber does nothing.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Context;
using ParsingModel.Provider.Service;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Application
{
    /// <summary>
    /// DownLoadingList.xaml 的交互逻辑
    /// </summary>
    public partial class DownLoadingList : UserControl
    {
        public DownLoadingList()
        {
            InitializeComponent();
            // Each button passes itself on as the sender.
            btnDelete.Click += (o, e) => { if (OnDelete != null) OnDelete(o, e); };
            btnStart.Click += (o, e) => { if (OnStart != null) OnStart(o, e); };
            btnStop.Click += (o, e) => { if (OnStop != null) OnStop(o, e); };
        }

        ContextMenu menu;

        public event EventHandler OnDelete;

        public event EventHandler OnStart;

        public event EventHandler OnStop;

        public event RoutedEventHandler OnAppDetailClick;

        private void AppDetailClick(object sender, RoutedEventArgs e)
        {
            if (OnAppDetailClick != null)
            {
                OnAppDetailClick(sender, e);
            }

        }
    }
}
