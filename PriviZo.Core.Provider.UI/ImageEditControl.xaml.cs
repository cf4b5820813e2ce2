/*
 * An image editor that loads a picture from TargetImage or a file, shows it scaled on a canvas,
 * and cuts a chosen region into ResultImage. The loaded image stays in imgPhoto. ImageWidth,
 * ImageHeight and ImageZoomValue redraw image_Real at base size times zoom, and Undo resets all
 * three to the loaded image, either fitted or at real size. A crop mask held in the CutMask
 * properties is either dragged out freely in Auto mode or placed at a fixed size and then moved
 * with the mouse. EditFinish scales the mask back to source pixels, crops, resizes and raises
 * EditComplete; Cancel raises it with IsCompleted false.
 */
using System;
using System.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Forms;
using System.Windows.Media;
using System.IO;
using PriviZo.Core.Provider.UI.Application;
using WPFUILib;
using Image = System.Drawing.Image;
using Point = System.Drawing.Point;

namespace PriviZo.Core.Provider.UI
{
    public partial class ImageEditControl : System.Windows.Controls.UserControl
    {
        #region Fields

        /// <summary>
        /// 自动裁剪标识
        /// </summary>
        private string _AUTOMODE = "Auto";

        /// <summary>
        /// 是否点击了鼠标
        /// </summary>
        private bool _isMousedown = false;

        /// <summary>
        /// 选择区域启动
        /// </summary>
        private bool _isSelectStart = false;

        /// <summary>
        /// Public field; any caller can change it.
        /// </summary>
        public bool _isNormal;

        /// <summary>
        /// 源图片
        /// </summary>
        private Image imgPhoto = null;

        /// <summary>
        /// 临时图片(放大缩小源图片使用)
        /// </summary>
        private Image imgPhoto_tmp = null;

        /// <summary>
        /// 截取图片
        /// </summary>
        private bool _isStartCut = false;

        /// <summary>
        /// 是否有图片
        /// </summary>
        private bool _hasImage = false;

        /// <summary>
        /// 放大缩小相对值
        /// </summary>
        private double _sizeDep = 0.0;

        //裁剪区域最小尺寸
        private double _cutMaskMinSize = 0.0;

        /// <summary>
        /// 角度
        /// </summary>
        private double _angle = 0.0;

        /// <summary>
        /// 正确显示的宽度
        /// </summary>
        private double _orientWidth = 0;

        /// <summary>
        /// 正确显示的高度
        /// </summary>
        private double _orientHeight = 0;

        #endregion

        #region 依赖属性

        //裁剪区域(Mask)左边距
        protected static readonly DependencyProperty CutMaskLeftProperty = DependencyProperty.Register("CutMaskLeft", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(20.0));
        //裁剪区域(Mask)上边距
        protected static readonly DependencyProperty CutMaskTopProperty = DependencyProperty.Register("CutMaskTop", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(20.0));
        //裁剪区域(Mask)宽度
        protected static readonly DependencyProperty CutMaskWidthProperty = DependencyProperty.Register("CutMaskWidth", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(176.0));
        //裁剪区域(Mask)高度
        protected static readonly DependencyProperty CutMaskHeightProperty = DependencyProperty.Register("CutMaskHeight", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(176.0));
        //是否有裁剪区域(Mask)
        protected static readonly DependencyProperty CutMaskVisibleProperty = DependencyProperty.Register("CutMaskVisible", typeof(Visibility), typeof(ImageEditControl), new UIPropertyMetadata(Visibility.Hidden));

        //图片
        protected static readonly DependencyProperty ImageSourceProperty = DependencyProperty.Register("ImageSource", typeof(ImageSource), typeof(ImageEditControl), new UIPropertyMetadata(null));
        //图片左边距
        protected static readonly DependencyProperty ImageLeftProperty = DependencyProperty.Register("ImageLeft", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(100.0));
        //图片上边距
        protected static readonly DependencyProperty ImageTopProperty = DependencyProperty.Register("ImageTop", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(0.0));
        //图片第三层不透明度
        protected static readonly DependencyProperty ImageOpacityProperty = DependencyProperty.Register("ImageOpacity", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(20.0));
        //裁剪区域
        protected static readonly DependencyProperty ImageClipProperty = DependencyProperty.Register("ImageClip", typeof(RectangleGeometry), typeof(ImageEditControl), new UIPropertyMetadata(null));
        //图片宽度
        protected static readonly DependencyProperty ImageWidthProperty = DependencyProperty.Register("ImageWidth", typeof(double), typeof(ImageEditControl), new FrameworkPropertyMetadata(5.0, OnImageWidthChanged));
        /// <summary>
        /// Rebuilds the displayed bitmap at the new width, using the current height and zoom.
        /// </summary>
        private static void OnImageWidthChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ImageEditControl ctrl = (ImageEditControl)d;
            // Size = base size × zoom, truncated to an integer; for example, 300 × 1.5 = 450, and
            // 201.7 becomes 201.
            int width = (int)((double)e.NewValue * ctrl.ImageZoomValue);
            int height = (int)(ctrl.ImageHeight * ctrl.ImageZoomValue);
            ctrl.image_Real.Width = width;
            ctrl.image_Real.Height = height;
            // imgPhoto_tmp is set by Undo; before any image is loaded it is null, and ReSizeImage
            // then returns null.
            ctrl.image_Real.Source = ctrl.ReSizeImage(ctrl.imgPhoto_tmp, width, height);
        }

        //图片高度
        protected static readonly DependencyProperty ImageHeightProperty = DependencyProperty.Register("ImageHeight", typeof(double), typeof(ImageEditControl), new FrameworkPropertyMetadata(5.0, OnImageHeightChanged));
        private static void OnImageHeightChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ImageEditControl ctrl = (ImageEditControl)d;
            // Mirrors the width handler, taking the new height and the current width.
            int width = (int)(ctrl.ImageWidth * ctrl.ImageZoomValue);
            int height = (int)((double)e.NewValue * ctrl.ImageZoomValue);
            ctrl.image_Real.Width = width;
            ctrl.image_Real.Height = height;
            ctrl.image_Real.Source = ctrl.ReSizeImage(ctrl.imgPhoto_tmp, width, height);
        }
        //图片的缩放值
        protected static readonly DependencyProperty ImageZoomValueProperty = DependencyProperty.Register("ImageZoomValue", typeof(double), typeof(ImageEditControl), new FrameworkPropertyMetadata(1.0, OnImageZoomValueChanged));
        private static void OnImageZoomValueChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ImageEditControl ctrl = (ImageEditControl)d;
            // Uses the new zoom with the stored base size: an 800 × 600 image at zoom 0.5 gives
            // 400 × 300.
            int width = (int)(ctrl.ImageWidth * (double)e.NewValue);
            int height = (int)(ctrl.ImageHeight * (double)e.NewValue);
            // Resizing happens only while the minimum crop size is smaller than the mask width;
            // otherwise the zoom value changes but the image is left as it was.
            if (ctrl._cutMaskMinSize < ctrl.CutMaskWidth)
            {
                ctrl.image_Real.Width = width;
                ctrl.image_Real.Height = height;
                ctrl.image_Real.Source = ctrl.ReSizeImage(ctrl.imgPhoto_tmp, width, height);
            }
        }

        //放大缩小滚动条是否可见
        protected static readonly DependencyProperty ScaleVisibleProperty = DependencyProperty.Register("ScaleVisible", typeof(Visibility), typeof(ImageEditControl), new UIPropertyMetadata(Visibility.Hidden));

        //选择本地图片按钮是否可见
        protected static readonly DependencyProperty OpenPicPanelVisibleProperty = DependencyProperty.Register("OpenPicPanelVisible", typeof(Visibility), typeof(ImageEditControl), new UIPropertyMetadata(Visibility.Visible));

        //向左或向右转按钮是否可用
        protected static readonly DependencyProperty ButtonEnabledProperty = DependencyProperty.Register("ButtonEnabled", typeof(bool), typeof(ImageEditControl), new UIPropertyMetadata(false));

        //确保按钮是否可用
        protected static readonly DependencyProperty OkButtonEnabledProperty = DependencyProperty.Register("OkButtonEnabled", typeof(bool), typeof(ImageEditControl), new UIPropertyMetadata(false));

        //左侧坐标系右边距
        protected static readonly DependencyProperty LeftBarRightProperty = DependencyProperty.Register("LeftBarRight", typeof(double), typeof(ImageEditControl), new UIPropertyMetadata(95.0));


        /// <summary>
        /// The only dependency property registered as public, so a host can hide the bottom
        /// buttons.
        /// </summary>
        public static readonly DependencyProperty BottomButtonPanelVisibleProperty = DependencyProperty.Register("BottomButtonPanelVisible", typeof(Visibility), typeof(ImageEditControl), new UIPropertyMetadata(Visibility.Visible));

        /// <summary>
        /// Mask position and size are in Image_Canvas coordinates, because the mouse handlers set
        /// them from positions taken relative to that canvas.
        /// </summary>
        protected double CutMaskLeft
        {
            get { return (double)GetValue(CutMaskLeftProperty); }
            set { SetValue(CutMaskLeftProperty, value); }
        }

        protected double CutMaskTop
        {
            get { return (double)GetValue(CutMaskTopProperty); }
            set { SetValue(CutMaskTopProperty, value); }
        }

        protected double CutMaskWidth
        {
            get { return (double)GetValue(CutMaskWidthProperty); }
            set { SetValue(CutMaskWidthProperty, value); }
        }

        protected double CutMaskHeight
        {
            get { return (double)GetValue(CutMaskHeightProperty); }
            set { SetValue(CutMaskHeightProperty, value); }
        }

        protected Visibility CutMaskVisible
        {
            get { return (Visibility)GetValue(CutMaskVisibleProperty); }
            set { SetValue(CutMaskVisibleProperty, value); }
        }

        protected ImageSource ImageSource
        {
            get { return (ImageSource)GetValue(ImageSourceProperty); }
            set { SetValue(ImageSourceProperty, value); }
        }

        protected double ImageLeft
        {
            get { return (double)GetValue(ImageLeftProperty); }
            set { SetValue(ImageLeftProperty, value); }
        }

        protected double ImageTop
        {
            get { return (double)GetValue(ImageTopProperty); }
            set { SetValue(ImageTopProperty, value); }
        }

        protected double ImageOpacity
        {
            get { return (double)GetValue(ImageOpacityProperty); }
            set { SetValue(ImageOpacityProperty, value); }
        }

        protected RectangleGeometry ImageClip
        {
            get { return (RectangleGeometry)GetValue(ImageClipProperty); }
            set { SetValue(ImageClipProperty, value); }
        }

        protected double ImageWidth
        {
            get { return (double)GetValue(ImageWidthProperty); }
            set { SetValue(ImageWidthProperty, value); }
        }

        protected double ImageHeight
        {
            get { return (double)GetValue(ImageHeightProperty); }
            set { SetValue(ImageHeightProperty, value); }
        }

        /// <summary>
        /// Changing it resizes the shown image through OnImageZoomValueChanged; the zoom buttons
        /// keep it between the slider's 0.1 and 4.
        /// </summary>
        protected double ImageZoomValue
        {
            get { return (double)GetValue(ImageZoomValueProperty); }
            set { SetValue(ImageZoomValueProperty, value); }
        }

        protected Visibility ScaleVisible
        {
            get { return (Visibility)GetValue(ScaleVisibleProperty); }
            set { SetValue(ScaleVisibleProperty, value); }
        }

        protected Visibility OpenPicPanelVisible
        {
            get { return (Visibility)GetValue(OpenPicPanelVisibleProperty); }
            set { SetValue(OpenPicPanelVisibleProperty, value); }
        }

        protected bool ButtonEnabled
        {
            get { return (bool)GetValue(ButtonEnabledProperty); }
            set { SetValue(ButtonEnabledProperty, value); }
        }

        protected bool OkButtonEnabled
        {
            get { return (bool)GetValue(OkButtonEnabledProperty); }
            set { SetValue(OkButtonEnabledProperty, value); }
        }

        protected double LeftBarRight
        {
            get { return (double)GetValue(LeftBarRightProperty); }
            set { SetValue(LeftBarRightProperty, value); }
        }

        public Visibility BottomButtonPanelVisible
        {
            get { return (Visibility)GetValue(BottomButtonPanelVisibleProperty); }
            set { SetValue(BottomButtonPanelVisibleProperty, value); }
        }

        #endregion

        #region 事件参数
        /// <summary>
        /// Where the press happened and where the mask's top-left was at that moment; a drag moves
        /// the mask by the pointer's offset from the first point.
        /// </summary>
        System.Windows.Point _mouseStartPoint;
        System.Windows.Point _elementStartPoint;
        #endregion

        public ImageEditControl()
        {
            // The XAML elements must exist before the crop sizes and edit parameters are set up.
            InitializeComponent();
            InitCutSizeData();
            InitImageEditParameter();
            this.Loaded += new RoutedEventHandler(ImageEditControl_Loaded);
        }

        /// <summary>
        /// Runs from the owner form's Shown event, which the Loaded handler hooks.
        /// </summary>
        private void ImageEditControl_Shown(object sender, EventArgs e)
        {
            Initialize();
        }

        #region 设置图片左右边距

        public ImageSource SetImageMargin()
        {
            // Adds a uniform 20-pixel margin and returns the current source unchanged.
            image_Real.Margin = new Thickness(20);
            return image_Real.Source;
        }

        #endregion

        #region 截取图片 重置图片

        /// <summary>
        /// 取消裁剪区域
        /// </summary>
        private void CancelCut()
        {
            _orientWidth = image_Real.Width;
            _orientHeight = image_Real.Height;
            // Divides out the zoom factor to recover the unscaled size; for example, 352 / 1.1 =
            // 320. When the factor is 0, the displayed size is kept as it is.
            if (_sizeDep != 0)
            {
                _orientWidth = _orientWidth / _sizeDep;
                _orientHeight = _orientHeight / _sizeDep;
            }

            // Hiding the mask makes EditFinish take the whole image until a new region is chosen.
            CutMaskVisible = Visibility.Hidden;
            mode_Label.Content = string.Empty;
            // Resets the mask to (0, 0) at 176 × 176, which differs from the registered defaults
            // of (20, 20).
            CutMaskLeft = 0;
            CutMaskTop = 0;
            CutMaskWidth = 176;
            CutMaskHeight = 176;
            // Clearing both flags stops any drag or selection that was in progress.
            _isStartCut = false;
            _isSelectStart = false;



        }

        #endregion

        /// <summary>
        /// Text of the last chosen crop size; a mouse press outside the mask starts a new selection
        /// only when this equals _AUTOMODE.
        /// </summary>
        private string _cutMode;

        #region Events
        public delegate void EditCompleteEventHandler(object sender, EditCompleteEventArgs args);
        /// <summary>
        /// EditFinish raises it with IsCompleted true after ResultImage is set; the Cancel button
        /// raises it with IsCompleted false.
        /// </summary>
        public event EditCompleteEventHandler EditComplete;
        #endregion

        #region Props
        /// <summary>
        /// Read by Initialize only when TargetImage is null.
        /// </summary>
        public string ImagePath
        {
            set
            {
                _imagePath = value;
            }
        }
        private string _imagePath = string.Empty;

        private Image _targetImage;

        public Image TargetImage
        {
            set { _targetImage = value; }
        }

        /// <summary>
        /// Set only by EditFinish; it keeps the previous result until another successful finish.
        /// </summary>
        public Image ResultImage { get; private set; }

        #endregion

        /// <summary>
        /// In its owner form the image loads once the form shows; alone, at once.
        /// </summary>
        private void ImageEditControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Loaded can fire again when the control re-enters the tree, so the handler removes
            // itself and the image loads only once this way.
            this.Loaded -= new RoutedEventHandler(ImageEditControl_Loaded);
            WPFBaseForm form = WPFBaseForm.FindOwnerForm(this);
            if (form != null)
                form.Shown += new EventHandler(ImageEditControl_Shown);
            else
                Initialize();
        }

        /// <summary>
        /// Loads TargetImage, else the file at ImagePath, and shows it fitted to the canvas.
        /// </summary>
        private void Initialize()
        {
            // TargetImage takes precedence; new Bitmap draws it into a separate bitmap. When
            // neither source gives an image, imgPhoto keeps any earlier image, and _hasImage
            // follows that.
            if (_targetImage != null)
                imgPhoto = new Bitmap(_targetImage);
            else if (File.Exists(_imagePath))
                using (MemoryStream stream = new MemoryStream(File.ReadAllBytes(_imagePath)))
                    imgPhoto = new Bitmap(stream);
            _hasImage = imgPhoto != null;
            if (!_hasImage) return;
            OpenPicPanelVisible = Visibility.Collapsed;
            ScaleVisible = Visibility.Visible;
            ButtonEnabled = true;
            OkButtonEnabled = true;
            // Fixed-size undo fits the first view to the canvas.
            Undo(true);
        }

        /// <summary>
        /// The crop sizes offered: free (Auto) and the usual phone picture sizes.
        /// </summary>
        private void InitCutSizeData()
        {
            // The list shows each item's Text, such as "240*320".
            lstCutSize.DisplayMemberPath = "Text";
            lstCutSize.ItemsSource = new CutSizeItem[]
            {
                new CutSizeItem { Text = _AUTOMODE },
                new CutSizeItem { Text = "96*96", Width = 96, Height = 96 },
                new CutSizeItem { Text = "240*320", Width = 240, Height = 320 },
                new CutSizeItem { Text = "320*480", Width = 320, Height = 480 },
                new CutSizeItem { Text = "480*800", Width = 480, Height = 800 }
            };
        }

        private void InitImageEditParameter()
        {
            // These bounds also clamp the zoom step buttons below.
            slider_Zoom.Minimum = 0.1;
            slider_Zoom.Maximum = 4;
            btn_OpenPicFisrt.Click += delegate
            {
                OpenFileDialog dialog = new OpenFileDialog { Filter = "Image|*.jpg;*.jpeg;*.png;*.bmp;*.gif" };
                if (dialog.ShowDialog() != DialogResult.OK) return;
                _imagePath = dialog.FileName;
                // Clearing the target image makes Initialize use the chosen file.
                _targetImage = null;
                Initialize();
            };
            btn_RealSize.Click += delegate { RealSize(); };
            btn_FixedSize.Click += delegate { FixedSize(); };
            // Clamped to the slider's minimum: 0.15 - 0.1 = 0.05, which becomes 0.1.
            btn_SliderDown.Click += delegate { ImageZoomValue = Math.Max(slider_Zoom.Minimum, ImageZoomValue - 0.1); };
            btn_SliderUp.Click += delegate { ImageZoomValue = Math.Min(slider_Zoom.Maximum, ImageZoomValue + 0.1); };
            // A selection that is not a CutSizeItem passes null, which SelectCutSize ignores.
            lstCutSize.SelectionChanged += delegate { SelectCutSize(lstCutSize.SelectedItem as CutSizeItem); };
            btn_OK.Click += delegate { EditFinish(); };
            btn_Cancel.Click += delegate
            {
                if (EditComplete != null)
                    EditComplete(this, new EditCompleteEventArgs { IsCompleted = false });
            };
            Image_Canvas.MouseLeftButtonDown += delegate(object sender, System.Windows.Input.MouseButtonEventArgs e)
            {
                if (!_hasImage) return;
                _mouseStartPoint = e.GetPosition(Image_Canvas);
                Rect mask = new Rect(CutMaskLeft, CutMaskTop, CutMaskWidth, CutMaskHeight);
                // Checked before the Auto test, so pressing inside a visible mask drags it even in
                // Auto mode; a press outside it in Auto mode starts a new rectangle anchored at
                // the press.
                if (CutMaskVisible == Visibility.Visible && mask.Contains(_mouseStartPoint))
                {
                    _isMousedown = true;
                    _elementStartPoint = mask.TopLeft;
                }
                else if (_cutMode == _AUTOMODE)
                    _isSelectStart = true;
                // Capturing keeps move and release events coming when the pointer leaves the
                // canvas.
                Image_Canvas.CaptureMouse();
            };
            Image_Canvas.MouseMove += delegate(object sender, System.Windows.Input.MouseEventArgs e)
            {
                System.Windows.Point p = e.GetPosition(Image_Canvas);
                if (_isSelectStart)
                {
                    // Normalises a drag in any direction: start (50, 40) and pointer (20, 100)
                    // give left 20, top 40, width 30, height 60.
                    CutMaskLeft = Math.Min(p.X, _mouseStartPoint.X);
                    CutMaskTop = Math.Min(p.Y, _mouseStartPoint.Y);
                    CutMaskWidth = Math.Abs(p.X - _mouseStartPoint.X);
                    CutMaskHeight = Math.Abs(p.Y - _mouseStartPoint.Y);
                    CutMaskVisible = Visibility.Visible;
                }
                else if (_isMousedown)
                {
                    // Moves by the pointer's offset: mask at (10, 10), press at (50, 50), pointer
                    // at (70, 45) gives (30, 5).
                    CutMaskLeft = _elementStartPoint.X + p.X - _mouseStartPoint.X;
                    CutMaskTop = _elementStartPoint.Y + p.Y - _mouseStartPoint.Y;
                }
            };
            Image_Canvas.MouseLeftButtonUp += delegate
            {
                _isMousedown = _isSelectStart = false;
                Image_Canvas.ReleaseMouseCapture();
            };
        }

        /// <summary>
        /// A fixed size puts a mask of its shape (fitted into the shown image) at the top left,
        /// which the mouse then moves; Auto lets the mouse draw the mask.
        /// </summary>
        private void SelectCutSize(CutSizeItem item)
        {
            // Without an image, choosing a size changes nothing, not even the mode.
            if (item == null || !_hasImage) return;
            _cutMode = item.Text;
            mode_Label.Content = item.Text;
            if (item.Text == _AUTOMODE)
            {
                CutMaskVisible = Visibility.Hidden;
                return;
            }
            // Shrinks the chosen size to fit the shown image, never enlarging it: 240 × 320 on a
            // 200 × 300 image gives min(0.833, 0.9375), so the mask is 200 × 266.7. 96 × 96 keeps
            // fit 1.
            double fit = Math.Min(1, Math.Min(image_Real.Width / item.Width, image_Real.Height / item.Height));
            CutMaskLeft = 0;
            CutMaskTop = 0;
            CutMaskWidth = item.Width * fit;
            CutMaskHeight = item.Height * fit;
            CutMaskVisible = Visibility.Visible;
        }

        /// <summary>
        /// Back to the loaded image, unzoomed (real size) or fitted to the canvas (fixed size),
        /// with no crop region.
        /// </summary>
        private void Undo(bool fixedSize)
        {
            if (!_hasImage) return;
            // Zoom callbacks redraw from imgPhoto_tmp, so it must point at the loaded image before
            // the sizes are set.
            imgPhoto_tmp = imgPhoto;
            double zoom = 1;
            // Before layout the canvas measures 0, and zoom stays 1. Otherwise the image fits the
            // canvas, never enlarged: 800 × 600 on a 400 × 300 canvas gives 0.5.
            if (fixedSize && Image_Canvas.ActualWidth > 0 && Image_Canvas.ActualHeight > 0)
                zoom = Math.Min(1, Math.Min(Image_Canvas.ActualWidth / imgPhoto.Width, Image_Canvas.ActualHeight / imgPhoto.Height));
            _sizeDep = zoom;
            // Each of these assignments can run a change callback that redraws with partly updated
            // values.
            ImageWidth = imgPhoto.Width;
            ImageHeight = imgPhoto.Height;
            ImageZoomValue = zoom;
            // Setting the size and source directly afterwards covers the case where none of the
            // three values changed, since a dependency property callback runs only on a change.
            image_Real.Width = (int)(imgPhoto.Width * zoom);
            image_Real.Height = (int)(imgPhoto.Height * zoom);
            image_Real.Source = ReSizeImage(imgPhoto_tmp, (int)image_Real.Width, (int)image_Real.Height);
            CancelCut();
        }

        /// <summary>
        /// The image drawn at the given size, as a WPF image; null without an image.
        /// </summary>
        public ImageSource ReSizeImage(Image image, int width, int height)
        {
            // Sizes that truncate to 0, such as 3 px at zoom 0.1, give null instead of a bitmap.
            if (image == null || width <= 0 || height <= 0) return null;
            // The temporary bitmap drawn at the new size is disposed once it has been converted.
            using (Bitmap bitmap = new Bitmap(image, width, height))
                return (ImageSource)ImageToBitmapImageConverter.Instance.Convert(bitmap, typeof(ImageSource), null, null);
        }

        /// <summary>
        /// Cuts the masked region (the whole image without a mask) out of the loaded image, at the
        /// chosen size where one is chosen, into ResultImage, and raises EditComplete.
        /// </summary>
        private void EditFinish()
        {
            if (!_hasImage) return;
            // Ratio of source pixels to shown pixels: an 800-wide image shown 400 wide gives 2, so
            // a mask at (10, 10, 176, 176) becomes (20, 20, 352, 352).
            double scale = imgPhoto.Width / image_Real.Width;
            Rectangle region = new Rectangle(0, 0, imgPhoto.Width, imgPhoto.Height);
            // Intersecting with the image bounds clips a mask that reaches past the edges.
            if (CutMaskVisible == Visibility.Visible)
                region.Intersect(new Rectangle((int)(CutMaskLeft * scale), (int)(CutMaskTop * scale), (int)(CutMaskWidth * scale), (int)(CutMaskHeight * scale)));
            // An empty region returns without raising EditComplete.
            if (region.Width <= 0 || region.Height <= 0) return;
            Image result = new Bitmap(imgPhoto).Clone(region, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            CutSizeItem size = lstCutSize.SelectedItem as CutSizeItem;
            // Only entries with a positive Width resize the result; otherwise it keeps the cropped
            // pixel size.
            if (size != null && size.Width > 0)
                result = new Bitmap(result, size.Width, size.Height);
            ResultImage = result;
            if (EditComplete != null)
                EditComplete(this, new EditCompleteEventArgs { IsCompleted = true });
        }

        private void RealSize()
        {
            // RealSize undoes with false, while FixedSize undoes with true.
            Undo(false);

        }

         /// <summary>
        /// 固定按钮
        /// </summary>
        private void FixedSize()
        {
            Undo(true);
        }

    }

    #region EditCompleteEventArgs
    /// <summary>
    /// 图片编辑事件参数
    /// </summary>
    public class EditCompleteEventArgs : EventArgs
    {
        /// <summary>
        /// 是否完成
        /// </summary>
        private bool _IsCompleted;
        /// <summary>
        /// 是否完成
        /// </summary>
        public bool IsCompleted
        {
            get { return _IsCompleted; }
            set { _IsCompleted = value; }
        }
    }
    #endregion
}
