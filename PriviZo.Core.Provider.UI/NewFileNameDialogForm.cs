/*
 * Dialog that asks for a new file name, rejects names containing characters the file system
 * forbids, lets subscribers veto the rest, and closes with DialogResult true only for an accepted
 * name.
 */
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
        /// Characters rejected anywhere in the name; the same string is shown to the user in the
        /// error message.
        /// </summary>
        private string invaild = "\\/:*?\"<>|";
        public event EventHandler<CancelEventArgs> InvailidatingText;

        /// <summary>
        /// Takes the name unless it is empty, holds an invalid character or a subscriber rejects it.
        /// </summary>
        private void OKHandler(object sender, RoutedEventArgs e)
        {
            // Trimmed before checking, so "  a.txt " is taken as "a.txt" and input of only blanks
            // counts as empty.
            string name = txtInput.Text.Trim();
            if (name.Length == 0 || name.IndexOfAny(invaild.ToCharArray()) >= 0)
            {
                MessageBox.Show(this, string.Format(global::Language.Resources.NewFileNameDialogForm_Invalid, invaild));
                return;
            }
            // Set before InvailidatingText is raised so subscribers can read it from the sender;
            // if one cancels, the dialog stays open but NewFileName already holds the rejected
            // name.
            NewFileName = name;
            if (InvailidatingText != null)
            {
                CancelEventArgs args = new CancelEventArgs();
                InvailidatingText(this, args);
                if (args.Cancel) return;
            }
            // Setting DialogResult closes a window opened with ShowDialog, which then returns
            // true.
            DialogResult = true;
        }

        private void CancelHandler(object sender, RoutedEventArgs e)
        {
            // Closing without a DialogResult makes ShowDialog return false.
            this.Close();
        }
    }
}
