/*
 * A photo viewer control that shows local image files as a thumbnail strip and one photo at a
 * time, decoding the full photo on a BackgroundWorker. ShowPhoto records the index, selects the
 * thumbnail and starts the worker; when the worker is busy it sets waitingForNextLoad, so the
 * completion handler loads the latest request instead of showing the stale result. A completed
 * bitmap resets rotation and zoom and is fitted about the container's centre. The wheel and the
 * bar's buttons then animate the rotate and scale transforms. Delete and Download act on
 * CurrentPhoto, and Closed and Deleted tell the owner about Escape and deletions.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;
using WPFUILib;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Photo
{    
    public partial class PhotoScanner : UserControl, System.IDisposable
    {
        private ImageLoader loader;
        private BackgroundWorker worker;
        /// <summary>
        /// Set when a photo is asked for while the worker is still decoding; the completion handler
        /// then drops that result and starts the newer one.
        /// </summary>
        private bool waitingForNextLoad;
        private StringBuilder sbNullImage;
        private StringBuilder sbInvalidImage;
        private double targetAngle;
        private double targetScale;
        private List<string> mPhotos = new List<string>();
        /// <summary>
        /// -1 means no photo is shown.
        /// </summary>
        private int mIndex = -1;

        /// <summary>
        /// Loads its view and joins the bar's buttons, the thumbnails and the mouse wheel (zoom).
        /// </summary>
        public PhotoScanner()
        {
            InitializeComponent();
            sbNullImage = new StringBuilder(global::Language.Resources.Scanner_NoImage);
            sbInvalidImage = new StringBuilder(global::Language.Resources.Scanner_InvalidImage);
            targetScale = 1;
            controlBar.btnPrev.Click += btnPrev_Click;
            controlBar.btnNext.Click += btnNext_Click;
            controlBar.btnRotateLeft.Click += delegate { Rotate(-90); };
            controlBar.btnRotateRight.Click += delegate { Rotate(90); };
            // Multiplying by the inverse returns the scale to 1: 2.5 × 0.4 = 1.
            controlBar.btnFix.Click += delegate { Zoom(1 / targetScale); };
            controlBar.btnDelete.Click += delegate { Delete(); };
            controlBar.btnDownload.Click += delegate { Download(); };
            controlBar.imageListView.ListView.SelectionChanged += delegate
            {
                int index = controlBar.imageListView.ListView.SelectedIndex;
                // The index check skips selections made by ShowPhoto's own SelectIndex call, which
                // would otherwise load the same photo again.
                if (index >= 0 && index != mIndex) ShowPhoto(index);
            };
            // One notch scales by 1.1 or by 1/1.1, so a notch up and a notch down return to the
            // same scale.
            MouseWheel += delegate(object sender, MouseWheelEventArgs e) { Zoom(e.Delta > 0 ? 1.1 : 1 / 1.1); };
            imageContainer.SizeChanged += delegate { FitImage(); };
            KeyDown += delegate(object sender, KeyEventArgs e)
            {
                if (e.Key == Key.Escape && Closed != null) Closed(this, EventArgs.Empty);
            };
            loader = new ImageLoader(controlBar.imageListView);
            // Each thumbnail's Tag holds its file path, and the loaded thumbnail becomes that
            // Image's source.
            loader.LoadingItem += delegate(object sender, LoadItemEventArgs e) { e.ImagePath = (string)((Image)e.Item).Tag; };
            loader.LoadItemComplete += delegate(object sender, ImageItemEventArgs e) { ((Image)e.Item).Source = e.Image; };
            worker = new BackgroundWorker();
            worker.DoWork += delegate(object sender, DoWorkEventArgs e)
            {
                BitmapImage bitmap = new BitmapImage();
                bitmap.BeginInit();
                // OnLoad reads the whole file during EndInit, and Freeze lets the bitmap built on
                // the worker thread be used on the UI thread. The Uri needs an absolute path,
                // hence GetFullPath.
                bitmap.CacheOption = BitmapCacheOption.OnLoad;
                bitmap.UriSource = new Uri(Path.GetFullPath((string)e.Argument));
                bitmap.EndInit();
                bitmap.Freeze();
                e.Result = bitmap;
            };
            worker.RunWorkerCompleted += worker_RunWorkerCompleted;
        }

        /// <summary>
        /// The photo shown, or null.
        /// </summary>
        public string CurrentPhoto
        {
            get { return mIndex >= 0 && mIndex < mPhotos.Count ? mPhotos[mIndex] : null; }
        }

        /// <summary>
        /// Shows the photos (local files) as thumbnails and the one at index in full.
        /// </summary>
        public void LoadPhotos(IList<string> photos, int index)
        {
            // A private copy, so later changes to the caller's list do not shift the indexes used
            // here.
            mPhotos = new List<string>(photos);
            controlBar.imageListView.ListView.Items.Clear();
            foreach (string photo in mPhotos)
                controlBar.imageListView.ListView.Items.Add(new Image { Tag = photo, Width = 64, Height = 64, ToolTip = Path.GetFileName(photo) });
            loader.Load();
            mIndex = -1;
            // An index past the end shows the last photo (5 photos and index 7 give 4); an empty
            // list gives -1 and the "no image" text.
            ShowPhoto(Math.Min(index, mPhotos.Count - 1));
        }

        public void Prev()
        {
            if (mIndex > 0) ShowPhoto(mIndex - 1);
        }

        public void Next()
        {
            if (mIndex < mPhotos.Count - 1) ShowPhoto(mIndex + 1);
        }

        private void ShowPhoto(int index)
        {
            mIndex = index;
            controlBar.SelectIndex(index);
            // The old photo is cleared at once while the new one decodes.
            imageControl.Source = null;
            txtNoneImage.Text = index < 0 ? sbNullImage.ToString() : string.Empty;
            if (index < 0) return;
            // BackgroundWorker throws if started while busy, so a request made while it is busy is
            // deferred to the completion handler.
            if (worker.IsBusy)
                waitingForNextLoad = true;
            else
                worker.RunWorkerAsync(mPhotos[index]);
        }

        /// <summary>
        /// A photo asked for while the last one loaded is loaded now; a file that is no image says so.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (waitingForNextLoad)
            {
                waitingForNextLoad = false;
                // Uses mIndex, the latest index asked for; the result just decoded is discarded.
                ShowPhoto(mIndex);
                return;
            }
            // A file that cannot be decoded makes EndInit throw in DoWork, and the error arrives
            // here.
            if (e.Error != null)
            {
                txtNoneImage.Text = sbInvalidImage.ToString();
                return;
            }
            imageControl.Source = (BitmapImage)e.Result;
            targetAngle = 0;
            targetScale = 1;
            imageRotateTransform.Angle = 0;
            imageScaleTransform.ScaleX = imageScaleTransform.ScaleY = 1;
            FitImage();
        }

        /// <summary>
        /// Sizes the photo to fit the container (never above its own size) about PhotoCenter.
        /// </summary>
        private void FitImage()
        {
            BitmapSource source = imageControl.Source as BitmapSource;
            if (source == null || imageContainer.ActualWidth <= 0) return;
            // Fits inside the container without enlarging: 1600 × 900 in 400 × 300 gives min(0.25,
            // 0.333) = 0.25, so 400 × 225, placed at left 0 and top 37.5 about the centre (200,
            // 150).
            double fit = Math.Min(1, Math.Min(imageContainer.ActualWidth / source.PixelWidth, imageContainer.ActualHeight / source.PixelHeight));
            imageControl.Width = source.PixelWidth * fit;
            imageControl.Height = source.PixelHeight * fit;
            Canvas.SetLeft(imageControl, PhotoCenter.X - imageControl.Width / 2);
            Canvas.SetTop(imageControl, PhotoCenter.Y - imageControl.Height / 2);
        }

        private void Rotate(double angle)
        {
            // The target accumulates, so two quick right turns end at 180 even while the first
            // animation runs.
            targetAngle += angle;
            imageRotateTransform.BeginAnimation(RotateTransform.AngleProperty, new DoubleAnimation(targetAngle, new Duration(TimeSpan.FromMilliseconds(200))));
        }

        /// <summary>
        /// Zooms by the factor (between 10% and 800%) and shows the new scale for a moment.
        /// </summary>
        private void Zoom(double factor)
        {
            // Clamped to 0.1 to 8: 7 × 1.5 = 10.5 becomes 8.
            targetScale = Math.Max(0.1, Math.Min(8, targetScale * factor));
            DoubleAnimation animation = new DoubleAnimation(targetScale, new Duration(TimeSpan.FromMilliseconds(200)));
            imageScaleTransform.BeginAnimation(ScaleTransform.ScaleXProperty, animation);
            imageScaleTransform.BeginAnimation(ScaleTransform.ScaleYProperty, animation);
            scaleNumberControl.Scale = targetScale;
            scaleNumberControl.Show();
        }

        /// <summary>
        /// Deleted tells the owner (who deletes CurrentPhoto from the phone); then the next photo shows.
        /// </summary>
        private void Delete()
        {
            if (CurrentPhoto == null) return;
            // Raised before removal, so handlers still see the deleted file as CurrentPhoto.
            if (Deleted != null) Deleted(this, EventArgs.Empty);
            int index = mIndex;
            mPhotos.RemoveAt(index);
            controlBar.imageListView.ListView.Items.RemoveAt(index);
            mIndex = -1;
            // Shows the photo that moved into the freed position, or the new last one when the
            // last was deleted; -1 when none are left.
            ShowPhoto(Math.Min(index, mPhotos.Count - 1));
        }

        /// <summary>
        /// Saves a copy of the photo shown where the user says.
        /// </summary>
        private void Download()
        {
            if (CurrentPhoto == null) return;
            Microsoft.Win32.SaveFileDialog dialog = new Microsoft.Win32.SaveFileDialog { FileName = Path.GetFileName(CurrentPhoto) };
            if (dialog.ShowDialog() == true)
                File.Copy(CurrentPhoto, dialog.FileName, true);
        }

        public void Dispose()
        {
            worker.Dispose();
            imageControl.Source = null;
            controlBar.imageListView.ListView.Items.Clear();
        }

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
