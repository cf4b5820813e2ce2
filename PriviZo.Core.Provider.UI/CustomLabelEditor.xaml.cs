/*
 * A small dialog form that edits one text label: it opens with the given title and label, and the
 * label is fully selected once shown. OK, or Enter in the text box, stores the trimmed text in
 * CustomLabel and sets DialogResult to true. Cancel, or Escape, sets it to false and leaves
 * CustomLabel empty.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CustomLabelEditor.xaml 的交互逻辑
    /// </summary>
    public partial class CustomLabelEditor : WPFBaseForm
    {
        /// <summary>
        /// Stays empty unless OK is taken, so callers should read it only after a true result.
        /// </summary>
        private string _customLabel = string.Empty;
        private string _originalLabel = string.Empty;
        public CustomLabelEditor(string title, string originalLabel)
        {
            InitializeComponent();
            _originalLabel = originalLabel;
            this.Title = title;
            txtLabel.Text = originalLabel;
            btnOK.Click += new RoutedEventHandler(btnOK_Click);
            btnCancel.Click += new RoutedEventHandler(btnCancel_Click);
            txtLabel.KeyDown += new KeyEventHandler(txtLabel_KeyDown);
            this.Shown += new EventHandler(CustomLabelEditor_Shown);
        }

        public string CustomLabel
        {
            get { return _customLabel; }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // Surrounding spaces are dropped; for example "  Work " is stored as "Work". Text that
            // is all spaces is stored as an empty string.
            _customLabel = txtLabel.Text.Trim();
            this.DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
        }

        private void txtLabel_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter and Escape reuse the button handlers, so the keyboard and the buttons take the
            // same path.
            if (e.Key == Key.Enter)
                btnOK_Click(sender, e);
            else if (e.Key == Key.Escape)
                btnCancel_Click(sender, e);
        }

        private void CustomLabelEditor_Shown(object sender, EventArgs e)
        {
            // Focusing and selecting everything once the form is shown means typing replaces the
            // old label at once.
            txtLabel.Focus();
            txtLabel.SelectAll();
        }
    }
}
