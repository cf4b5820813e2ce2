using System;
using WPFUILib;
using System.Windows.Controls;
using System.ComponentModel;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for NewFileNameDialogForm.xaml
    /// </summary>
    public partial class NewFileNameDialogForm : WPFBaseForm
    {
        internal TextBlock txtHeader;
        internal TextBox txtInput;
        internal Button button1;
        internal Button btnCancel;

        public NewFileNameDialogForm()
        {
            InitializeComponent();
        }

        public string NewFileName
        {
            get;
            set;
        }
        /// <summary>
        /// Characters that cannot appear in a Windows file name; the entered name is checked
        /// against them.
        /// </summary>
        private string invaild = "\\/:*?\"<>|";
        /// <summary>
        /// Subscribers can set Cancel on the args to reject the typed text.
        /// </summary>
        public event EventHandler<CancelEventArgs> InvailidatingText;

        private void CancelHandler(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
