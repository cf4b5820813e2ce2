// Stand-in for WPFUILib.WPFBaseForm of the maker's WPF control library (not served by any registry):
// the base window of the suite's forms, with only the members the suite calls.
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace WPFUILib
{
    public class WPFBaseForm : Window
    {
        /// <summary>When false, closing the form only hides it, so a single instance can be shown again.</summary>
        protected bool mBolAllowClose = true;
        private bool mShown;
        private Window mWaitingForm;

        /// <summary>Raised once, after the form is first rendered.</summary>
        public event EventHandler Shown;

        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);
            if (mShown) return;
            mShown = true;
            Shown?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Called from the form's Closing handler: a form that may not close is hidden instead.</summary>
        protected virtual void OnFormClosing(CancelEventArgs e)
        {
            if (mBolAllowClose) return;
            e.Cancel = true;
            Hide();
        }

        /// <summary>Closes the dialogs this form owns.</summary>
        public void CloseDialogForm()
        {
            foreach (Window window in OwnedWindows)
                window.Close();
        }

        /// <summary>Shows a small "please wait" window over this form until CloseWaitingForm.</summary>
        public void ShowWaitingForm(string text)
        {
            CloseWaitingForm();
            mWaitingForm = new Window
            {
                Owner = this, Content = new TextBlock { Text = text, Margin = new Thickness(20) },
                SizeToContent = SizeToContent.WidthAndHeight, WindowStyle = WindowStyle.None,
                WindowStartupLocation = WindowStartupLocation.CenterOwner, ShowInTaskbar = false
            };
            mWaitingForm.Show();
        }

        public void CloseWaitingForm()
        {
            if (mWaitingForm == null) return;
            mWaitingForm.Close();
            mWaitingForm = null;
        }

        /// <summary>The form that hosts the element, or null.</summary>
        public static WPFBaseForm FindOwnerForm(DependencyObject element)
        {
            return element as WPFBaseForm ?? WPFUILibHelper.FindParentObject<WPFBaseForm>(element);
        }
    }
}
