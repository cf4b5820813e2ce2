/*
 * Shows the resources of an IMyResource. Its Folders fill the tree, and choosing a folder loads
 * that folder's resources into the list. The search box filters the list by text. A row's download
 * button queues that row's item for download on the thread pool, and the open-folder button opens
 * the local ResourceFolder. The parameterless constructor leaves both services null, and each
 * handler checks mImyResource first.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using PriviZo.Core.Framework;
using PriviZo.JigCore;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// MyResourceControl.xaml 的交互逻辑
    /// </summary>
    public partial class MyResourceControl : UserControl
    {
        public MyResourceControl()
        {
            mApplication = null;
            mImyResource = null;
            InitializeComponent();
        }

        /// <summary>
        /// The view of the caller's resources: their folder tree, and a folder's resources once chosen.
        /// </summary>
        public MyResourceControl(IApplication application, IMyResource myResource)
            : this()
        {
            mApplication = application;
            mImyResource = myResource;
            // Folders is read directly, so myResource must not be null here.
            treeView_Resource.ItemsSource = myResource.Folders;
        }

        private IApplication mApplication;
        private IMyResource mImyResource;

        private void treeView_Resource_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            // Selections that are not ResourceFolderInfo nodes leave the list unchanged.
            ResourceFolderInfo folder = e.NewValue as ResourceFolderInfo;
            if (folder != null && mImyResource != null)
                ListViewItemsSource = mImyResource.GetResources(folder);
        }

        //夹附预览文件下载地址
        KeyValuePair<string, string> mPreviewFileUrl;


        /// <summary>
        /// Encodes the string in the system default code page, converts those bytes to UTF-8 and
        /// decodes them. Characters the default code page cannot encode come back as its
        /// replacement character.
        /// </summary>
        string utf8_StringAdapter(string stringName)
        {

            byte[] byteRec = Encoding.Default.GetBytes(stringName);
            byte[] byteUTF8Rec = Encoding.Convert(Encoding.Default, Encoding.UTF8, byteRec);
            return Encoding.UTF8.GetString(byteUTF8Rec);
        }

        /// <summary>
        /// A row's download button: the row's resource is downloaded off the UI thread.
        /// </summary>
        private void button_DownloadState_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // The row's DataContext is its resource item. Download then runs on a thread-pool
            // thread, not the UI thread.
            ThreadPool.QueueUserWorkItem(Download, ((FrameworkElement)sender).DataContext);
        }

        private void Download(object param)
        {
            if (mImyResource != null)
                mImyResource.Download(param);
        }


        /// <summary>
        /// Only the resources whose text holds the search text stay listed.
        /// </summary>
        private void textBox_Search_TextChanged(object sender, TextChangedEventArgs e)
        {
            string text = textBox_Search.Text;
            // The text is captured when the filter is built. An empty search keeps every non-null
            // item, because IndexOf of "" returns 0; each item is tested by its ToString.
            lstResource.Items.Filter = o => o != null && o.ToString().IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0;
        }


        private void button_OpenFolder_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (mImyResource != null && !string.IsNullOrEmpty(mImyResource.ResourceFolder))
                Process.Start(mImyResource.ResourceFolder);
        }

        /// <summary>
        /// 资源列表数据源
        /// </summary>
        public System.Collections.IEnumerable ListViewItemsSource
        {
            get { return lstResource.ItemsSource; }
            set { lstResource.ItemsSource = value; }
        }
    }
}
