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
        /// Closing goes through the owner form's dialog handling; without an owner form the form
        /// closes itself.
        /// </summary>
        void IProgressReporter.Close()
        {
            if (owner != null) owner.CloseDialogForm();
            else Close();
        }

        /// <summary>
        /// 显示进度报告; without an owner the application's main form owns it.
        /// </summary>
        public void Show(WPFBaseForm owner)
        {
            this.owner = owner ?? System.Windows.Application.Current.MainWindow as WPFBaseForm;
            Owner = this.owner;
            Show();
        }

        /// <summary>
        /// May be called from a worker thread: the bar is set on the form's own thread.
        /// </summary>
        public void ReportProgress(int percent)
        {
            Dispatcher.BeginInvoke(new System.Action(() => progressBar.Value = percent));
        }

        public void ReportProgress(double value, double max)
        {
            ReportProgress((int)(value * 100 / max));
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            mCancel = true;
            btnCancel.IsEnabled = false;
        }

        /// <summary>
        /// Read and written through the interface; it forwards to the window title.
        /// </summary>
        string IProgressReporter.Title
        {
            get { return base.Title; }
            set { base.Title = value; }
        }
    }
}
