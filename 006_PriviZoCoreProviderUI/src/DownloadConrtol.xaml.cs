using System;
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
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

        //夹附预览文件下载地址
        KeyValuePair<string, string> mPreviewFileUrl;


        string utf8_StringAdapter(string stringName)
        {

            // Converts the text to bytes in the system ANSI code page and back through UTF-8.
            // Characters that the code page cannot represent come back as substitutes rather than
            // as the original characters.
            byte[] byteRec = Encoding.Default.GetBytes(stringName);
            byte[] byteUTF8Rec = Encoding.Convert(Encoding.Default, Encoding.UTF8, byteRec);
            return Encoding.UTF8.GetString(byteUTF8Rec);
        }

        private void button_DownloadState_MouseDown(object sender, MouseButtonEventArgs e)
        {
        }

        private void Download(object param)
        {

        }


        private void textBox_Search_TextChanged(object sender, TextChangedEventArgs e)
        {
        }


        private void button_OpenFolder_MouseDown(object sender, MouseButtonEventArgs e)
        {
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
