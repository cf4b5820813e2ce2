using System;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI.Photo
{
    public partial class QuickMessageControl : UserControl
    {
        private System.Windows.Forms.Timer timer;

        private double mScale = 1;

        public QuickMessageControl()
        {
            InitializeComponent();

            // Not hit-testable, so clicks pass through to the content below; it starts hidden at
            // opacity 0.
            this.IsHitTestVisible = false;
            this.Opacity = 0;
            timer = new System.Windows.Forms.Timer();
            // The message stays for 500 ms by default; Delay replaces this value in milliseconds.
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
        /// 显示时长
        /// </summary>
        public int Delay
        {
            set { timer.Interval = value; }
        }
    }
}
