using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI.ProgressReporter
{
    public partial class ProgressReporterForm : WPFBaseForm, IProgressReporter
    {
        private WPFBaseForm owner;

        /// <summary>
        /// Exposed read-only through Cancel; callers poll it to stop their work.
        /// </summary>
        private bool mCancel = false;

        public ProgressReporterForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 标题
        /// </summary>
        public string Header
        {
            get { return txtHeader.Text; }
            set { txtHeader.Text = value; }
        }

        /// <summary>
        /// 描述
        /// </summary>
        public string Description
        {
            get { return txtDescription.Text; }
            set { txtDescription.Text = value; }
        }

        /// <summary>
        /// 是否可以取消
        /// </summary>
        public bool CanCancel
        {
            get { return btnCancel.IsEnabled; }
            set { btnCancel.IsEnabled = value; }
        }

        /// <summary>
        /// 是否已取消
        /// </summary>
        public bool Cancel
        {
            get { return mCancel; }
        }

        /// <summary>
        /// Closing goes through the owner form's dialog handling, so owner must be set before this
        /// is called.
        /// </summary>
        void IProgressReporter.Close()
        {
            owner.CloseDialogForm();
        }

        /// <summary>
        /// Write-only through the interface; it forwards to the window title.
        /// </summary>
        string IProgressReporter.Title
        {
            set { base.Title = value; }
        }
    }
}
