using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using WPFUILib;
using PriviZo.Core.Provider.Contact;
using PriviZo.Core.Provider.Organizer;
using PriviZo.Widget.WPF.Win32;
using System.ComponentModel;
using PriviZo.Widget.WPF;
using PriviZo.Core.Device;
using Source.Provider;
using Device.Global;
using PriviZo.Core.Provider.PIM;
using PriviZo.Widget.WPF.MessageBox;
using PriviZo.Core.Provider.Message;
using System.Windows.Threading;
using Utility.Extensions;
using PriviZo.Core.Download;
using System.Windows.Interop;
using PriviZo.Core.Base;
using System.Windows.Markup;
using PriviZo.Core.Device.Info;
using PriviZo.Core.Provider.Backup;
using PriviZo.Core.Device.File;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// SMSChatControl.xaml 的交互逻辑
    /// </summary>
    public partial class SMSChatControl : UserControl, IComponentConnector, IStyleConnector 
    {
        #region Private Members


        WPFUILib.WPFBaseForm _OwnerForm;

        #endregion 字段

        /// <summary>
        /// 短信内容
        /// </summary>
        public string SMSContent
        {
            // Reads and writes the text box directly, so the value is never out of step with what
            // is shown.
            get { return txtContent.Text; }
            set { txtContent.Text = value; }
        }

        /// <summary>
        /// Static field that points at the shared SMSHelper command, so bindings get one instance;
        /// it is not readonly and can be reassigned.
        /// </summary>
        public static RoutedUICommand SendSMSCommand = SMSHelper.SendSMS;

        #region 属性

        protected WPFUILib.WPFBaseForm OwnerForm { get { return _OwnerForm; } }
        /// <summary>
        /// 字符长度格式化字符串
        /// </summary>
        private string mTxtLengthFormat;
       
        /// <summary>
        /// Set while a send is in progress.
        /// </summary>
        bool mIsSending;
       

        /// <summary>
        /// 联系人数据源
        /// </summary>
        private Contacts contacts ;

        /// <summary>
        /// 普通短信正在加载的联系人数据源
        /// </summary>
        private Contacts joinContacts;    

        /// <summary>
        ///加载联系人数据的线程 
        /// </summary>
        BackgroundWorker mLoadingDataWorker; //加载联系人数据的线程
      
        #endregion     

        #region 事件处理

        /// <summary>
        /// Empty handler; clicking the button does nothing.
        /// </summary>
        private void btnHappySms_Command(object sender, RichCommandButtonEventArgs e)
        {
        }
        #endregion

        #region private method

        /// <summary>
        /// 增加号码到收件人数据源 
        /// </summary>
        /// <param name="lstNumber">号码数据源。</param>
        public void AddJoinContact(List<string> lstNumber)
        {
            // Public, although it sits in the private-method region; passes the numbers to
            // AddNumber.
            AddNumber(lstNumber);
        }
     
        #endregion private method

    }
}
