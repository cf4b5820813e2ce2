/*
 * A Decorator that clips its child to its own bounds and carries bindable movement settings. The
 * animation, duration, five x offsets, UnViewLeft and ViewWidth are plain dependency properties
 * with no change callbacks. This class only stores them; it reads none of them itself.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace PriviZo.Core.Provider.UI
{
    public class MoveDecorator : Decorator
    {
        #region WidthAnimation Property

        /// <summary>
        /// The default is an animation to 50 over 200 ms with no start value, so it starts from the
        /// animated property's current value.
        /// </summary>
        public static readonly DependencyProperty WidthAnimationProperty =
            DependencyProperty.Register("WidthAnimation", typeof(DoubleAnimation), typeof(MoveDecorator), new PropertyMetadata(new DoubleAnimation(50, new Duration(TimeSpan.FromMilliseconds(200)))));

        public DoubleAnimation WidthAnimation
        {
            get { return (DoubleAnimation)GetValue(WidthAnimationProperty); }
            set { SetValue(WidthAnimationProperty, value); }
        }
        #endregion

        #region Duration Property
        /// <summary>
        /// Defaults to 500 ms, separate from the 200 ms inside the default WidthAnimation.
        /// </summary>
        public static readonly DependencyProperty DurationProperty = DependencyProperty.Register("Duration", typeof(Duration), typeof(MoveDecorator), new PropertyMetadata(new Duration(TimeSpan.FromMilliseconds(500))));

        public Duration Duration
        {
            get { return (Duration)GetValue(DurationProperty); }
            set { SetValue(DurationProperty, value); }
        }
        #endregion

        /// <summary>
        /// Five identical offset slots, XOffset0 to XOffset4, each defaulting to 0.0 and stored
        /// without validation.
        /// </summary>
        public static readonly DependencyProperty XOffset0Property = DependencyProperty.Register("XOffset0", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double XOffset0
        {
            get { return (double)GetValue(XOffset0Property); }
            set { SetValue(XOffset0Property, value); }
        }
        public static readonly DependencyProperty XOffset1Property = DependencyProperty.Register("XOffset1", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double XOffset1
        {
            get { return (double)GetValue(XOffset1Property); }
            set { SetValue(XOffset1Property, value); }
        }
        public static readonly DependencyProperty XOffset2Property = DependencyProperty.Register("XOffset2", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double XOffset2
        {
            get { return (double)GetValue(XOffset2Property); }
            set { SetValue(XOffset2Property, value); }
        }
        public static readonly DependencyProperty XOffset3Property = DependencyProperty.Register("XOffset3", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double XOffset3
        {
            get { return (double)GetValue(XOffset3Property); }
            set { SetValue(XOffset3Property, value); }
        }
        public static readonly DependencyProperty XOffset4Property = DependencyProperty.Register("XOffset4", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double XOffset4
        {
            get { return (double)GetValue(XOffset4Property); }
            set { SetValue(XOffset4Property, value); }
        }

        /// <summary>
        /// Defaults to 0.0 and is stored without checks or callbacks, like ViewWidth below.
        /// </summary>
        public static readonly DependencyProperty UnViewLeftProperty = DependencyProperty.Register("UnViewLeft", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double UnViewLeft
        {
            get { return (double)GetValue(UnViewLeftProperty); }
            set { SetValue(UnViewLeftProperty, value); }
        }

        public static readonly DependencyProperty ViewWidthProperty = DependencyProperty.Register("ViewWidth", typeof(double), typeof(MoveDecorator), new UIPropertyMetadata(0.0));
        public double ViewWidth
        {
            get { return (double)GetValue(ViewWidthProperty); }
            set { SetValue(ViewWidthProperty, value); }
        }

        public MoveDecorator()
        {
            // Clipping hides any part of the child that is moved or sized beyond this decorator's
            // bounds.
            ClipToBounds = true;
        }
    }
}
