/*
 * A full-screen window for picking part of the primary screen. It captures the screen to a bitmap
 * and shows that as its background, and the user drags out a rectangle, the cut mask, then resizes
 * or moves it. A double click on the mask crops the captured bitmap and raises CutCompleted with
 * the image. Any key or a right click closes the window and raises CutCompleted with IsCutCancel
 * set. The mask's place and size are dependency properties whose change callbacks push the values
 * onto the cutMask element.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using DrawingRectangle = System.Drawing.Rectangle;
using Screen = System.Windows.Forms.Screen;
using System.Drawing;
using System.Drawing.Imaging;
using PriviZo.Core.Provider.UI.Application;
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// ScreenCut.xaml 的交互逻辑
  /// </summary>
  public partial class ScreenCut : Window
  {
    /// <summary>
    /// True while a drag that draws a new region is under way.
    /// </summary>
    private bool _isMousedown = false;

    /// <summary>
    /// Set once a non-empty region exists; after that, presses on the window no longer start a new
    /// region.
    /// </summary>
    private bool _isSelectStart = false;

    private DrawingRectangle screenRect;

    private System.Drawing.Image screenImage;

    private System.Windows.Point _mouseStartPoint;

    public event EventHandler<CutEventArgs> CutCompleted;

    /// <summary>
    /// Left and Top each rebuild the whole translation from both values, so changing one keeps the
    /// other.
    /// </summary>
    protected static readonly DependencyProperty CutMaskLeftProperty = DependencyProperty.Register("CutMaskLeft", typeof(double), typeof(ScreenCut), new PropertyMetadata(0.0, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.RenderTransform = new TranslateTransform((double)ctrl.GetValue(ScreenCut.CutMaskLeftProperty), (double)ctrl.GetValue(ScreenCut.CutMaskTopProperty));
    }));

    protected static readonly DependencyProperty CutMaskTopProperty = DependencyProperty.Register("CutMaskTop", typeof(double), typeof(ScreenCut), new PropertyMetadata(0.0, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.RenderTransform = new TranslateTransform((double)ctrl.GetValue(ScreenCut.CutMaskLeftProperty), (double)ctrl.GetValue(ScreenCut.CutMaskTopProperty));
    }));

    protected static readonly DependencyProperty CutMaskWidthProperty = DependencyProperty.Register("CutMaskWidth", typeof(double), typeof(ScreenCut), new PropertyMetadata(0.0, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.Width = (double)ctrl.GetValue(ScreenCut.CutMaskWidthProperty);
    }));

    protected static readonly DependencyProperty CutMaskHeightProperty = DependencyProperty.Register("CutMaskHeight", typeof(double), typeof(ScreenCut), new PropertyMetadata(0.0, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.Height = (double)ctrl.GetValue(ScreenCut.CutMaskHeightProperty);
    }));

    /// <summary>
    /// The default is Visible, but InitScreen hides the mask until the first drag.
    /// </summary>
    protected static readonly DependencyProperty CutMaskVisibleProperty = DependencyProperty.Register("CutMaskVisible", typeof(Visibility), typeof(ScreenCut), new PropertyMetadata(Visibility.Visible, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.Visibility = (Visibility)ctrl.GetValue(ScreenCut.CutMaskVisibleProperty);
    }));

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

    public ScreenCut()
    {
      this.InitializeComponent();
      // Sets the size, position and hidden mask before any mouse handler is attached.
      this.InitScreen();
      this.InitDragManager();
      this.InitResizeManager();
      base.MouseRightButtonDown += new MouseButtonEventHandler(this.WPFScreenCut_MouseRightButtonDown);
      base.KeyDown += new KeyEventHandler(this.WPFScreenCut_KeyDown);
    }

    /// <summary>
    /// Covers the primary screen with a picture of it, taken before the window shows.
    /// </summary>
    private void InitScreen()
    {
      screenRect = Screen.PrimaryScreen.Bounds;
      // A 32-bit ARGB bitmap of the screen's pixel size, kept in screenImage for the later crop.
      Bitmap bitmap = new Bitmap(screenRect.Width, screenRect.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
      using (Graphics g = Graphics.FromImage(bitmap))
        g.CopyFromScreen(screenRect.Location, System.Drawing.Point.Empty, screenRect.Size);
      screenImage = bitmap;
      Background = new ImageBrush((ImageSource)ImageToBitmapImageConverter.Instance.Convert(bitmap, typeof(ImageSource), null, null));
      // The window's coordinates are device-independent units while screenRect is in pixels;
      // FinishCut scales between the two.
      Left = screenRect.Left;
      Top = screenRect.Top;
      Width = screenRect.Width;
      Height = screenRect.Height;
      CutMaskVisible = Visibility.Hidden;
    }

    /// <summary>
    /// Dragging on the screen draws the region; a double click inside it ends the cut.
    /// </summary>
    private void InitDragManager()
    {
      MouseLeftButtonDown += delegate(object sender, MouseButtonEventArgs e)
      {
        if (_isSelectStart) return;
        _isMousedown = true;
        _mouseStartPoint = e.GetPosition(this);
        CaptureMouse();
      };
      MouseMove += delegate(object sender, MouseEventArgs e)
      {
        if (!_isMousedown) return;
        System.Windows.Point p = e.GetPosition(this);
        // Min and Abs give a positive rectangle for a drag in any direction; for example, a drag
        // from (200,150) to (120,190) gives left 120, top 150, 80 by 40.
        CutMaskLeft = Math.Min(p.X, _mouseStartPoint.X);
        CutMaskTop = Math.Min(p.Y, _mouseStartPoint.Y);
        CutMaskWidth = Math.Abs(p.X - _mouseStartPoint.X);
        CutMaskHeight = Math.Abs(p.Y - _mouseStartPoint.Y);
        CutMaskVisible = Visibility.Visible;
      };
      MouseLeftButtonUp += delegate
      {
        if (!_isMousedown) return;
        _isMousedown = false;
        ReleaseMouseCapture();
        // A click without a drag leaves a zero-size mask, so a new region can still be drawn.
        _isSelectStart = CutMaskWidth > 0 && CutMaskHeight > 0;
      };
      cutMask.MouseLeftButtonDown += delegate(object sender, MouseButtonEventArgs e)
      {
        // Only a double click on the mask ends the cut.
        if (e.ClickCount == 2)
          FinishCut();
      };
    }

    /// <summary>
    /// Once drawn, the region's edges and corners resize it and its inside moves it.
    /// </summary>
    private void InitResizeManager()
    {
      // The resize manager reports new bounds, and writing them to the dependency properties moves
      // and sizes the mask.
      ImageEditor.ResizeManager resizeManager = new ImageEditor.ResizeManager(this);
      resizeManager.Enabled = true;
      resizeManager.AddResizeElement(cutMask);
      resizeManager.Resize += delegate(object sender, ImageEditor.ImageEditResizeEventArgs e)
      {
        Rect bounds = e.NewBounds;
        CutMaskLeft = bounds.Left;
        CutMaskTop = bounds.Top;
        CutMaskWidth = bounds.Width;
        CutMaskHeight = bounds.Height;
      };
    }

    /// <summary>
    /// Hands on the region of the screen picture (in the screen's pixels) and closes.
    /// </summary>
    private void FinishCut()
    {
      // Scales the window's units to screen pixels; for example, a 1920 px screen in a window 1280
      // units wide gives 1.5, so left 100 becomes pixel 150.
      double scaleX = screenRect.Width / ActualWidth, scaleY = screenRect.Height / ActualHeight;
      // Intersecting with the screen's bounds keeps the crop inside the bitmap when the mask runs
      // past an edge.
      DrawingRectangle region = DrawingRectangle.Intersect(new DrawingRectangle(0, 0, screenRect.Width, screenRect.Height),
        new DrawingRectangle((int)(CutMaskLeft * scaleX), (int)(CutMaskTop * scaleY), (int)(CutMaskWidth * scaleX), (int)(CutMaskHeight * scaleY)));
      // An empty region leaves the window open and raises nothing.
      if (region.Width <= 0 || region.Height <= 0) return;
      Bitmap result = ((Bitmap)screenImage).Clone(region, screenImage.PixelFormat);
      // The window closes before the event is raised.
      Close();
      if (CutCompleted != null)
        CutCompleted(this, new CutEventArgs { ResultImage = result });
    }

    /// <summary>
    /// Ends the cut without an image.
    /// </summary>
    private void CancelCut()
    {
      // The window closes before the cancel is reported.
      Close();
      if (CutCompleted != null)
        CutCompleted(this, new CutEventArgs { IsCutCancel = true });
    }

    private void WPFScreenCut_KeyDown(object sender, KeyEventArgs e)
    {
      // Any key cancels the cut, not only a particular one.
      this.CancelCut();
    }

    private void WPFScreenCut_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
    {
      this.CancelCut();
    }
  }
}
