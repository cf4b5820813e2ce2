/*
 * Declares the dependency properties of a text bubble control: its text, a time, the visibility of
 * a light and of left and right arrows, fill and stroke brushes, arrow images and a flag. The code
 * registers them with their defaults and reads none of them itself. The two arrow images default
 * to transparent one-pixel bitmaps built by GetArrowImg when the type is first initialized.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using System.Windows.Markup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// RichTextBlock.xaml 的交互逻辑
    /// </summary>
    public partial class RichTextBlock : UserControl, IComponentConnector
    {

        #region  依赖属性 DependencyProperty

        /// <summary>
        /// 提醒时间
        /// </summary>
        public DateTime Time
        {
            // GetValue returns an object, which is unboxed back to DateTime.
            get { return (DateTime)GetValue(TimeProperty); }
            set { SetValue(TimeProperty, value); }
        }
        /// <summary>
        /// The default is DateTime.MaxValue, so an unset Time reads as the largest DateTime, not as
        /// a missing value.
        /// </summary>
        public static readonly DependencyProperty TimeProperty =
                DependencyProperty.Register("Time",
                                                typeof(DateTime),
                                                typeof(RichTextBlock),
                                                new FrameworkPropertyMetadata(DateTime.MaxValue));

        /// <summary>
        /// 活动
        /// </summary>
        public Visibility LightVisible
        {
            get { return (Visibility)GetValue(LightVisibleProperty); }
            set { SetValue(LightVisibleProperty, value); }
        }
        /// <summary>
        /// The light starts collapsed until a host or binding sets it.
        /// </summary>
        public static readonly DependencyProperty LightVisibleProperty =
                DependencyProperty.Register("LightVisible",
                                                typeof(Visibility),
                                                typeof(RichTextBlock),
                                                new FrameworkPropertyMetadata(Visibility.Collapsed));
     
        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }
        /// <summary>
        /// Text has no default value, so it reads null until set.
        /// </summary>
        public static DependencyProperty TextProperty =
                DependencyProperty.Register("Text",
                                                typeof(String),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(null));

        public Visibility ArrowLeftVisibility
        {
            get { return (Visibility)GetValue(ArrowLeftVisibilityProperty); }
            set { SetValue(ArrowLeftVisibilityProperty, value); }
        }
        /// <summary>
        /// Both arrows start collapsed, so a bubble shows no arrow until one of these is set.
        /// </summary>
        public static DependencyProperty ArrowLeftVisibilityProperty =
                DependencyProperty.Register("ArrowLeftVisibility",
                                                typeof(Visibility),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(Visibility.Collapsed));

        public Visibility ArrowRightVisibility
        {
            get { return (Visibility)GetValue(ArrowRightVisibilityProperty); }
            set { SetValue(ArrowRightVisibilityProperty, value); }
        }
        /// <summary>
        /// The right arrow starts collapsed, just like the left one.
        /// </summary>
        public static DependencyProperty ArrowRightVisibilityProperty =
                DependencyProperty.Register("ArrowRightVisibility",
                                                typeof(Visibility),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(Visibility.Collapsed));
        public Brush Fill
        {
            get { return (Brush)GetValue(FillProperty); }
            set { SetValue(FillProperty, value); }
        }
        /// <summary>
        /// Brushes.Transparent is a shared frozen brush, so an unset Fill paints nothing.
        /// </summary>
        public static DependencyProperty FillProperty =
                DependencyProperty.Register("Fill",
                                                typeof(Brush),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(Brushes.Transparent));

        public Brush Stroke
        {
            get { return (Brush)GetValue(StrokeProperty); }
            set { SetValue(StrokeProperty, value); }
        }
        /// <summary>
        /// The default brush is created once at registration and is the default for every instance.
        /// StrokeChangedCallback runs when the value changes.
        /// </summary>
        public static DependencyProperty StrokeProperty =
                DependencyProperty.Register("Stroke",
                                                typeof(Brush),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(new SolidColorBrush(Color.FromRgb(0xD7, 0xE6, 0xEB)), new PropertyChangedCallback(StrokeChangedCallback)));

        static void StrokeChangedCallback(DependencyObject dobj, DependencyPropertyChangedEventArgs e)
        {
        }

        public Brush InnerStroke
        {
            get { return (Brush)GetValue(InnerStrokeProperty); }
            set { SetValue(InnerStrokeProperty, value); }
        }
        /// <summary>
        /// InnerStroke has its own fixed default colour, separate from Stroke.
        /// </summary>
        public static readonly DependencyProperty InnerStrokeProperty
            = DependencyProperty.Register("InnerStroke", typeof(Brush), typeof(RichTextBlock),
                new UIPropertyMetadata(new SolidColorBrush(Color.FromRgb(200, 0xE8, 0xF3))));

        public ImageSource ArrowLeftImageSource
        {
            get { return (ImageSource)GetValue(ArrowLeftImageSourceProperty); }
            set { SetValue(ArrowLeftImageSourceProperty, value); }
        }
        /// <summary>
        /// The default is built by GetArrowImg when the type is initialized, so every instance
        /// shares this one placeholder image.
        /// </summary>
        public static DependencyProperty ArrowLeftImageSourceProperty =
                DependencyProperty.Register("ArrowLeftImageSource",
                                                typeof(ImageSource),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(GetArrowImg("ArrowLeft.png")));

        public ImageSource ArrowRightImageSource
        {
            get { return (ImageSource)GetValue(ArrowRightImageSourceProperty); }
            set { SetValue(ArrowRightImageSourceProperty, value); }
        }
        /// <summary>
        /// The right arrow's default comes from the same placeholder builder.
        /// </summary>
        public static DependencyProperty ArrowRightImageSourceProperty =
                DependencyProperty.Register("ArrowRightImageSource",
                                                typeof(ImageSource),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(GetArrowImg("ArrowRight.png")));

        public bool BoubleEvent
        {
            get { return (bool)GetValue(BoubleEventProperty); }
            set { SetValue(BoubleEventProperty, value); }
        }
        /// <summary>
        /// BoubleEvent defaults to true.
        /// </summary>
        public static DependencyProperty BoubleEventProperty =
                DependencyProperty.Register("BoubleEvent",
                                                typeof(bool),
                                                typeof(RichTextBlock),
                                                new UIPropertyMetadata(true));
        #endregion 依赖属性

        public RichTextBlock()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The bubble's arrow image: a blank placeholder (the suite ships no ArrowLeft.png or
        /// ArrowRight.png), so the static initializer cannot throw; a host may set ArrowLeftImageSource or
        /// ArrowRightImageSource.
        /// </summary>
        static ImageSource GetArrowImg(string name)
        {
            // This builds one 96-DPI Bgra32 pixel with no palette and a stride of 4 (one pixel
            // times four bytes). The four zero bytes make it fully transparent.
            BitmapSource image = BitmapSource.Create(1, 1, 96, 96, PixelFormats.Bgra32, null, new byte[4], 4);
            // A frozen image cannot change and can be shared across threads, which a default value
            // used by every instance needs.
            image.Freeze();
            return image;
        }

    }

}
