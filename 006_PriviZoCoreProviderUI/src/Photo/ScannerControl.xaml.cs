using System;
using System.ComponentModel;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using WPFUILib;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Photo
{    
    public partial class PhotoScanner : UserControl, System.IDisposable
    {
        private ImageLoader loader;
        private BackgroundWorker worker;
        private bool waitingForNextLoad;
        private StringBuilder sbNullImage;
        private StringBuilder sbInvaildImage;
        private double targetAngle;
        private double targetScale;

        /// <summary>
        /// 关闭事件
        /// </summary>
        public event EventHandler Closed;

        /// <summary>
        /// 删除事件
        /// </summary>
        public event EventHandler Deleted;

        /// <summary>
        /// 图片中心点
        /// </summary>
        protected Point PhotoCenter
        {
            // The centre of the container in its current layout; a 400×300 container gives (200,
            // 150). Both values are 0 before layout.
            get { return new Point(imageContainer.ActualWidth / 2, imageContainer.ActualHeight / 2); }
        }

        private void btnPrev_Click(object sender, RoutedEventArgs e)
        {
            Prev();
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            Next();
        }
    }
}
