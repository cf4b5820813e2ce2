/*
 * Previews a wallpaper and a fore image on a canvas across an odd number of screens, sliding both
 * images sideways to show the part for CurrentScreen. The image-changed callbacks scale each image
 * to the control's height and place it for the current screen at once. Arrow clicks and horizontal
 * drags call MoveTo, which records where the images are now, computes their targets and animates
 * AnimationProgress from 0 to 1; its callback interpolates both images between start and target.
 * Setting Screens puts CurrentScreen in the middle, and CanDrag decides whether arrows, drags and
 * the fore image are active.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Input;
using System.Windows.Controls.Primitives;

namespace PriviZo.Core.Provider.UI.Wallpaper
{
    public partial class WallpaperPreviewer : UserControl
    {
        /// <summary>
        /// Left and top of imageWallpaper when a move starts; MoveTo reads them from the canvas so
        /// an interrupted slide goes on from where the image is.
        /// </summary>
        private double originalWPX = 0;
        private double originalWPY = 0;
        /// <summary>
        /// Where imageWallpaper ends for CurrentScreen, computed by EnsureWallpaperPosition.
        /// </summary>
        private double targetWPX = 0;
        private double targetWPY = 0;
        /// <summary>
        /// Start of the move for imageForeImage, filled the same way by MoveTo.
        /// </summary>
        private double originalFIX = 0;
        private double originalFIY = 0;
        /// <summary>
        /// End of the move for imageForeImage, computed by EnsureForeImagePosition.
        /// </summary>
        private double targetFIX = 0;
        private double targetFIY = 0;

        /// <summary>
        /// The running slide; each MoveTo makes a new clock and applies it to AnimationProgress in
        /// place of the last one.
        /// </summary>
        private AnimationClock animation;
        private DragContext context;

        /// <summary>
        /// Index of the shown screen, counting from 0; OnScreensChanged resets it to the middle, so
        /// 3 screens give 1 and 5 give 2.
        /// </summary>
        private int mCurrentScreen = 1;
        /// <summary>
        /// Press state shared by the left-button handlers: whether a drag was armed, which needs
        /// CanDrag, and where the press began.
        /// </summary>
        protected class DragContext
        {
            private Point point;
            private bool dragging;

            public Point StartPoint { get { return point; } set { point = value; } }
            public bool Dragging { get { return dragging; } set { dragging = value; } }
        }
        public WallpaperPreviewer()
        {
            this.InitializeComponent();
            context = new DragContext();
            this.MouseEnter += new MouseEventHandler(WallpaperPreviewer_MouseEnter);
            this.MouseLeave += new MouseEventHandler(WallpaperPreviewer_MouseLeave);
            // Marking the press handled keeps it from reaching the control's own press handler
            // below, so an arrow click does not also arm a drag.
            imageLeftArrow.MouseLeftButtonDown += delegate(object sender, MouseButtonEventArgs e) { e.Handled = true; MoveTo(CurrentScreen - 1); };
            imageRightArrow.MouseLeftButtonDown += delegate(object sender, MouseButtonEventArgs e) { e.Handled = true; MoveTo(CurrentScreen + 1); };
            this.MouseLeftButtonDown += delegate(object sender, MouseButtonEventArgs e)
            {
                // A drag is armed only while CanDrag is true; otherwise the release handler does
                // nothing.
                context.Dragging = CanDrag;
                context.StartPoint = e.GetPosition(this);
            };
            // A drag of more than 20 pixels turns to the next screen in its direction.
            this.MouseLeftButtonUp += delegate(object sender, MouseButtonEventArgs e)
            {
                if (!context.Dragging) return;
                context.Dragging = false;
                // Pressing at x 100 and releasing at 70 gives dx -30, past the threshold, so
                // CurrentScreen + 1 is shown; a rightward drag goes back one, and MoveTo drops a
                // step past either end.
                double dx = e.GetPosition(this).X - context.StartPoint.X;
                if (Math.Abs(dx) > 20)
                    MoveTo(CurrentScreen + (dx < 0 ? 1 : -1));
            };
        }

        void WallpaperPreviewer_MouseLeave(object sender, MouseEventArgs e)
        {
            // Leaving cancels an armed drag, so a release outside the control turns nothing.
            context.Dragging = false;
            imageLeftArrow.Visibility = imageRightArrow.Visibility = Visibility.Hidden;
        }

        /// <summary>
        /// An arrow shows where there is a screen on its side to turn to.
        /// </summary>
        private void InvalidateArrowButton()
        {
            // Both arrows stay hidden while CanDrag is false, whatever the current screen.
            imageLeftArrow.Visibility = CanDrag && CurrentScreen > 0 ? Visibility.Visible : Visibility.Hidden;
            imageRightArrow.Visibility = CanDrag && CurrentScreen < Screens - 1 ? Visibility.Visible : Visibility.Hidden;
        }

        /// <summary>
        /// Animates both images from where they are to their place for the screen.
        /// </summary>
        private void MoveTo(int screen)
        {
            // Out-of-range indexes and the current screen are ignored, so arrows and drags at
            // either end do nothing.
            if (screen < 0 || screen >= Screens || screen == CurrentScreen) return;
            // Starting from the images' present canvas positions rather than the last targets lets
            // a new move take over smoothly in the middle of a slide.
            originalWPX = Canvas.GetLeft(imageWallpaper);
            originalWPY = Canvas.GetTop(imageWallpaper);
            originalFIX = Canvas.GetLeft(imageForeImage);
            originalFIY = Canvas.GetTop(imageForeImage);
            // CurrentScreen must change before the targets are computed, since ScreenLeft reads
            // it.
            CurrentScreen = screen;
            EnsureWallpaperPosition();
            EnsureForeImagePosition();
            // Runs 0 to 1 over 300 ms; OnAnimationProgressChanged turns each value into positions.
            animation = new DoubleAnimation(0, 1, new Duration(TimeSpan.FromMilliseconds(300))).CreateClock();
            ApplyAnimationClock(AnimationProgressProperty, animation);
            InvalidateArrowButton();
        }

        /// <summary>
        /// The size of original scaled to the target's height (a wallpaper spans its screens sideways).
        /// </summary>
        private static Size ScaleSize(Size original, Size target)
        {
            // The width keeps the aspect ratio: a 1440 x 1280 image for a control 320 high becomes
            // 360 x 320.
            return new Size(original.Width * target.Height / original.Height, target.Height);
        }

        /// <summary>
        /// The left of an image of the given width for the current screen: the first screen shows
        /// its left edge, the last its right edge, one screen alone its middle.
        /// </summary>
        private double ScreenLeft(double width)
        {
            // For an image 360 wide in a control 120 wide with 3 screens the overhang is 240, so
            // screens 0, 1 and 2 get lefts 0, -120 and -240.
            double overhang = width - this.Width;
            return Screens > 1 ? -overhang * CurrentScreen / (Screens - 1) : -overhang / 2;
        }

        private void EnsureWallpaperPosition()
        {
            targetWPX = ScreenLeft(imageWallpaper.Width);
            // Centres vertically; after WallpaperChanged the height equals the control's, so this
            // is 0.
            targetWPY = (this.Height - imageWallpaper.Height) / 2;
        }

        private void EnsureForeImagePosition()
        {
            targetFIX = ScreenLeft(imageForeImage.Width);
            // Same centring as the wallpaper, stored in the fore image's own target fields.
            targetFIY = (this.Height - imageForeImage.Height) / 2;
        }

        /// <summary>
        /// Registered with only a callback, so the defaults are those of the types (false, 0, null,
        /// 0.0), and no callback runs for them.
        /// </summary>
        public static readonly DependencyProperty CanDragProperty = DependencyProperty.Register("CanDrag", typeof(bool), typeof(WallpaperPreviewer), new PropertyMetadata(OnCanDragChanged));
        public static readonly DependencyProperty ScreensProperty = DependencyProperty.Register("Screens", typeof(int), typeof(WallpaperPreviewer), new PropertyMetadata(OnScreensChanged));
        public static readonly DependencyProperty WallpaperProperty = DependencyProperty.Register("Wallpaper", typeof(ImageSource), typeof(WallpaperPreviewer), new PropertyMetadata(WallpaperChanged));
        public static readonly DependencyProperty ForeImageProperty = DependencyProperty.Register("ForeImage", typeof(ImageSource), typeof(WallpaperPreviewer), new PropertyMetadata(ForeImageChanged));
        public static readonly DependencyProperty UnActiveImageProperty = DependencyProperty.Register("UnActiveImage", typeof(ImageSource), typeof(WallpaperPreviewer), new PropertyMetadata(UnActiveImageChanged));
        /// <summary>
        /// Driven by the clock that MoveTo applies; each new value moves both images.
        /// </summary>
        public static readonly DependencyProperty AnimationProgressProperty = DependencyProperty.Register("AnimationProgress", typeof(double), typeof(WallpaperPreviewer), new PropertyMetadata(OnAnimationProgressChanged));

        public bool CanDrag
        {
            get { return (bool)GetValue(CanDragProperty); }
            set { SetValue(CanDragProperty, value); }
        }
        public int Screens
        {
            get { return (int)GetValue(ScreensProperty); }
            set { SetValue(ScreensProperty, value); }
        }
        public ImageSource Wallpaper
        {
            get { return (ImageSource)GetValue(WallpaperProperty); }
            set { SetValue(WallpaperProperty, value); }
        }
        public ImageSource ForeImage
        {
            get { return (ImageSource)GetValue(ForeImageProperty); }
            set { SetValue(ForeImageProperty, value); }
        }
        public ImageSource UnActiveImage
        {
            get { return (ImageSource)GetValue(UnActiveImageProperty); }
            set { SetValue(UnActiveImageProperty, value); }
        }
        public double AnimationProgress
        {
            get { return (double)GetValue(AnimationProgressProperty); }
            set { SetValue(AnimationProgressProperty, value); }
        }
        /// <summary>
        /// Setting this directly does not move the images; they follow only at the next MoveTo or
        /// image change.
        /// </summary>
        public int CurrentScreen
        {
            get { return mCurrentScreen; }
            set { mCurrentScreen = value; }
        }

        void WallpaperPreviewer_MouseEnter(object sender, MouseEventArgs e)
        {
            // Arrows are hidden on leave and shown again here as the screen and CanDrag allow.
            this.InvalidateArrowButton();
        }

        private static void OnCanDragChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            bool canDrag = (bool)e.NewValue;
            // Turning dragging on shows only the fore image; the arrows come back at the next
            // mouse enter or move.
            if (canDrag)
                control.imageForeImage.Visibility = Visibility.Visible;
            else
            {
                control.imageLeftArrow.Visibility = control.imageRightArrow.Visibility = Visibility.Hidden;
                control.imageForeImage.Visibility = Visibility.Hidden;
            }
        }

        private static void OnScreensChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            // Even counts, 0 included when set explicitly, are rejected with an exception, which
            // keeps a middle screen defined.
            if ((int)e.NewValue % 2 == 0)
                throw new Exception("只允许奇数屏");
            control.CurrentScreen = ((int)e.NewValue / 2);
        }

        private static void WallpaperChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            var wallpaper = e.NewValue as ImageSource;
            // A null wallpaper only clears the image, leaving its size and position as they were.
            if (wallpaper == null)
                control.imageWallpaper.Image = null;
            else
            {
                Size original = new Size(wallpaper.Width, wallpaper.Height);
                Size target = new Size(control.Width, control.Height);
                // Scaled to the control's Width and Height at the time of the change; a later
                // resize does not rescale it.
                Size targetCanvasSize = ScaleSize(original, target);
                control.imageWallpaper.Image = wallpaper;
                control.imageWallpaper.Width = targetCanvasSize.Width;
                control.imageWallpaper.Height = targetCanvasSize.Height;
                control.EnsureWallpaperPosition();
                // Placed at once, without animation, at the target for the current screen.
                Canvas.SetLeft(control.imageWallpaper, control.targetWPX);
                Canvas.SetTop(control.imageWallpaper, control.targetWPY);
            }
        }

        /// <summary>
        /// Same sizing and placing as the wallpaper. A null ForeImage clears the image and leaves
        /// size and position as they were.
        /// </summary>
        private static void ForeImageChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            var image = e.NewValue as ImageSource;
            if (image == null)
            {
                control.imageForeImage.Source = null;
                return;
            }
            Size original = new Size(image.Width, image.Height);
            Size target = new Size(control.Width, control.Height);
            Size targetCanvasSize = ScaleSize(original, target);
            control.imageForeImage.Width = targetCanvasSize.Width;
            control.imageForeImage.Height = targetCanvasSize.Height;
            control.imageForeImage.Source = image;
            control.EnsureForeImagePosition();
            Canvas.SetLeft(control.imageForeImage, control.targetFIX);
            Canvas.SetTop(control.imageForeImage, control.targetFIY);
        }

        private static void UnActiveImageChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            var image = e.NewValue as ImageSource;
            // Unlike the other images, this one does not keep its ratio: each side is clamped to
            // the control's separately, so a 200 x 100 image in a 120 x 320 control gets 120 x
            // 100; a null image leaves the size as it was.
            control.imageUnactive.Source = image;
            if (image != null)
            {
                if (image.Width > control.Width)
                    control.imageUnactive.Width = control.Width;
                else
                    control.imageUnactive.Width = image.Width;
                if (image.Height > control.Height)
                    control.imageUnactive.Height = control.Height;
                else
                    control.imageUnactive.Height = image.Height;
            }
        }

        private static void OnAnimationProgressChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            var control = sender as WallpaperPreviewer;
            double progress = (double)e.NewValue;
            // Linear interpolation: start -120, target -240 and progress 0.5 give -180, and
            // progress 1 lands exactly on the target.
            double fiX = control.originalFIX + (control.targetFIX - control.originalFIX) * progress;
            double fiY = control.originalFIY + (control.targetFIY - control.originalFIY) * progress;
            double wpX = control.originalWPX + (control.targetWPX - control.originalWPX) * progress;
            double wpY = control.originalWPY + (control.targetWPY - control.originalWPY) * progress;
            Canvas.SetLeft(control.imageForeImage, fiX);
            Canvas.SetTop(control.imageForeImage, fiY);
            Canvas.SetLeft(control.imageWallpaper, wpX);
            Canvas.SetTop(control.imageWallpaper, wpY);
        }
    }
}
