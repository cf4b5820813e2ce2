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
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// ScreenCut.xaml 的交互逻辑
  /// </summary>
  public partial class ScreenCut : Window
  {
    private bool _isMousedown = false;

    private bool _isSelectStart = false;

    private DrawingRectangle screenRect;

    private System.Drawing.Image screenImage;

    private System.Windows.Point _mouseStartPoint;

    public event EventHandler<CutEventArgs> CutCompleted;

    /// <summary>
    /// Left and Top share the same callback body. Each rebuilds the translation from both current
    /// values, so changing one keeps the other.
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

    /// <summary>
    /// Size goes directly onto the mask, unlike position, which goes through RenderTransform.
    /// </summary>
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
    /// Defaults to Visible, whereas the numeric mask properties default to 0.0.
    /// </summary>
    protected static readonly DependencyProperty CutMaskVisibleProperty = DependencyProperty.Register("CutMaskVisible", typeof(Visibility), typeof(ScreenCut), new PropertyMetadata(Visibility.Visible, delegate(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      ScreenCut ctrl = (ScreenCut)d;
      ctrl.cutMask.Visibility = (Visibility)ctrl.GetValue(ScreenCut.CutMaskVisibleProperty);
    }));

    protected double CutMaskLeft
    {
      get;
      set;
    }

    protected double CutMaskTop
    {
      get;
      set;
    }

    protected double CutMaskWidth
    {
      get;
      set;
    }

    protected double CutMaskHeight
    {
      get;
      set;
    }

    protected Visibility CutMaskVisible
    {
      get;
      set;
    }

    public ScreenCut()
    {
      // InitializeComponent runs first so the named XAML elements exist for the setup calls that
      // follow.
      this.InitializeComponent();
      this.InitScreen();
      this.InitDragManager();
      this.InitResizeManager();
      base.MouseRightButtonDown += new MouseButtonEventHandler(this.WPFScreenCut_MouseRightButtonDown);
      base.KeyDown += new KeyEventHandler(this.WPFScreenCut_KeyDown);
    }

    /// <summary>
    /// Any key cancels the cut, not only Escape.
    /// </summary>
    private void WPFScreenCut_KeyDown(object sender, KeyEventArgs e)
    {
      this.CancelCut();
    }

    /// <summary>
    /// A right-click anywhere on the window cancels the cut.
    /// </summary>
    private void WPFScreenCut_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
    {
      this.CancelCut();
    }
  }
}
