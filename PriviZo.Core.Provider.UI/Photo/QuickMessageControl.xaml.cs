/*
 * A short-lived zoom label. Show writes Scale as a whole percentage, drops any fade in progress,
 * makes the control fully opaque and restarts a timer. When the timer ticks it stops and fades
 * opacity to 0 over 300 ms. The control starts transparent and never takes mouse input.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace PriviZo.Core.Provider.UI.Photo
{
    public partial class QuickMessageControl : UserControl
    {
        private System.Windows.Forms.Timer timer;

        private double mScale = 1;

        public QuickMessageControl()
        {
            InitializeComponent();

            this.IsHitTestVisible = false;
            this.Opacity = 0;
            timer = new System.Windows.Forms.Timer();
            timer.Interval = 500;
            timer.Tick += new EventHandler(timer_Tick);
        }

        /// <summary>
        /// 缩放比例
        /// </summary>
        public double Scale
        {
            get { return mScale; }
            set { mScale = value; }
        }

        /// <summary>
        /// 显示的消息
        /// </summary>
        public string Message
        {
            get { return txtScale.Text; }
            set { txtScale.Text = value; }
        }

        /// <summary>
        /// Shows the scale as a percentage (1.5 shows 150%) and fades it out after Delay.
        /// </summary>
        public void Show()
        {
            // The 0 format rounds, so a scale of 0.756 shows "76%".
            Message = string.Format("{0:0}%", mScale * 100);
            // Passing null removes the running fade. Without it, the animated value would override
            // the local Opacity set next.
            BeginAnimation(OpacityProperty, null);
            Opacity = 1;
            // Restarting the timer means repeated Show calls keep the label up until Delay after
            // the last one.
            timer.Stop();
            timer.Start();
        }

        private void timer_Tick(object sender, EventArgs e)
        {
            timer.Stop();
            BeginAnimation(OpacityProperty, new DoubleAnimation(0, new Duration(TimeSpan.FromMilliseconds(300))));
        }

        /// <summary>
        /// 显示时长
        /// </summary>
        public int Delay
        {
            // In milliseconds, 500 by default; a WinForms timer needs at least 1.
            set { timer.Interval = value; }
        }
    }
}
