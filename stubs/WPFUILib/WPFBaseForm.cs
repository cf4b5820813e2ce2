// Stand-in for WPFUILib.WPFBaseForm of the maker's WPF control library (not served by any registry):
// the base window of the suite's forms, with only the members the suite calls.
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Media;

namespace WPFUILib
{
    public class WPFBaseForm : Window
    {
        /// <summary>When false, closing the form only hides it, so a single instance can be shown again.</summary>
        protected bool mBolAllowClose = true;
        private bool mShown;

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

        /// <summary>The form that hosts the element, or null.</summary>
        public static WPFBaseForm FindOwnerForm(DependencyObject element)
        {
            while (element != null && !(element is WPFBaseForm))
                element = element is Visual ? VisualTreeHelper.GetParent(element) ?? LogicalTreeHelper.GetParent(element) : LogicalTreeHelper.GetParent(element);
            return element as WPFBaseForm;
        }
    }
}
