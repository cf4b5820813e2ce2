/*
 * Debounces typing in a text box. Each text change restarts a WinForms timer, and Search is raised
 * once when the timer ticks after Interval milliseconds without a further change. The changed flag
 * stops a tick that follows no new edit from raising Search a second time.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI.Common
{
    public partial class SearchTextBox : TextBox
    {
        /// <summary>
        /// A System.Windows.Forms.Timer ticks through the UI thread's message loop, so Search
        /// handlers run on the UI thread.
        /// </summary>
        private System.Windows.Forms.Timer timer;

        private DateTime beginTime;

        private bool changed = true;

        private double _interval = 500;

        public static readonly DependencyProperty IconProperty = DependencyProperty.Register("Icon", typeof(ImageSource), typeof(SearchTextBox));

        public static readonly DependencyProperty DefaultTextProperty = DependencyProperty.Register("DefaultText", typeof(string), typeof(SearchTextBox));

        public SearchTextBox()
        {
            InitializeComponent();
            if (timer == null)
            {
                timer = new System.Windows.Forms.Timer();
                timer.Tick += new EventHandler(timer_Tick);
            }
            // Defaults to 500 ms until Interval is set.
            timer.Interval = (int)_interval;
        }

        /// <summary>
        /// Raised once the text has stayed unchanged for Interval milliseconds.
        /// </summary>
        public event EventHandler Search;

        protected override void OnTextChanged(TextChangedEventArgs e)
        {
            base.OnTextChanged(e);
            changed = true;
            // Stop then Start resets the countdown. With edits at 0, 200 and 400 ms, Search is
            // raised once, at about 900 ms.
            timer.Stop();
            timer.Start();
        }

        private void timer_Tick(object sender, EventArgs e)
        {
            timer.Stop();
            if (!changed) return;
            changed = false;
            if (Search != null)
                Search(this, EventArgs.Empty);
        }

        /// <summary>
        /// 图标
        /// </summary>
        public ImageSource Icon
        {
            get { return (ImageSource)GetValue(IconProperty); }
            set { SetValue(IconProperty, value); }
        }

        /// <summary>
        /// 搜索间隔
        /// </summary>
        public double Interval
        {
            // Write-only. The value is cast to int, so 250.7 becomes 250. It also applies to a
            // timer that is already running. A WinForms timer rejects an interval below 1.
            set { _interval = value; timer.Interval = (int)value; }
        }

        /// <summary>
        /// 当为空时的初始化文本
        /// </summary>
        public string DefaultText
        {
            get { return (string)GetValue(DefaultTextProperty); }
            set { SetValue(DefaultTextProperty, value); }
        }
    }
}
