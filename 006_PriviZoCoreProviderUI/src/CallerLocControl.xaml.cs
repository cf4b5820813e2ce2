using System;
using System.Windows;
using System.Windows.Controls;

using PriviZo.Core.Provider.Backup;
using System.Windows.Markup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CallerLocControl.xaml 的交互逻辑
    /// </summary>
    public partial class CallerLocControl : UserControl, IComponentConnector
    {
        #region constructor

        public CallerLocControl()
        {
            InitializeComponent();
        }
        #endregion
      
        #region private method
   
        /// <summary>
        /// 切换语言包
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CallHistoryControl_LanguageChanged(object sender, EventArgs e)
        {
            // The language-change handler rebuilds the interface text through SetInterface.
            SetInterface();
        }

     
        #endregion
    }
}
