/*
 * A ListView view whose item container style, item template, item width and item height are
 * dependency properties, so a theme style can read them. The style is found through a
 * ComponentResourceKey built from the view's type.
 */
using PriviZo.Core.Provider.UI.FileManager;
using System.Windows;
using System.Windows.Controls;


namespace PriviZo.Core.Provider.UI.FileManager
{
    public class NdPaintView : ViewBase
    {
        #region ItemContainerStyle

        /// <summary>
        /// Set this style to the default content presenter
        /// </summary>
        public static readonly DependencyProperty ItemContainerStyleProperty =
            DependencyProperty.Register(
                "ItemContainerStyle",
                typeof(Style),
                typeof(NdPaintView));
        /// <summary>
        /// The style for the default content presenter of each item.
        /// </summary>
        public Style ItemContainerStyle
        {
            get { return (Style)GetValue(ItemContainerStyleProperty); }
            set { SetValue(ItemContainerStyleProperty, value); }
        }
        #endregion

        #region ItemTemplate

        /// <summary>
        /// IF the item template is set, the item containerstyle will not be used
        /// </summary>
        public static readonly DependencyProperty ItemTemplateProperty =
            DependencyProperty.Register(
                "ItemTemplate",
                typeof(DataTemplate),
                typeof(NdPaintView));

        /// <summary>
        /// IF the item template is set, the item containerstyle will not be used
        /// </summary>
        public DataTemplate ItemTemplate
        {
            get { return (DataTemplate)GetValue(ItemTemplateProperty); }
            set { SetValue(ItemTemplateProperty, value); }
        }

        #endregion

        #region ItemWidth

        public static readonly DependencyProperty ItemWidthProperty =
            DependencyProperty.Register(
                "ItemWidth",
                typeof(double),
                typeof(NdPaintView),
                new FrameworkPropertyMetadata(100.0));

        /// <summary>
        /// Item width, 100 when not set.
        /// </summary>
        public double ItemWidth
        {
            get { return (double)GetValue(ItemWidthProperty); }
            set { SetValue(ItemWidthProperty, value); }
        }

        #endregion

        #region ItemHeight

        /// <summary>
        /// Set the height for each item
        /// default = Auto
        /// </summary>
        public static readonly DependencyProperty ItemHeightProperty =
            DependencyProperty.Register(
                "ItemHeight",
                typeof(double),
                typeof(NdPaintView),
                new FrameworkPropertyMetadata(double.NaN));

        /// <summary>
        /// NaN lets each item size itself.
        /// </summary>
        public double ItemHeight
        {
            get { return (double)GetValue(ItemHeightProperty); }
            set { SetValue(ItemHeightProperty, value); }
        }

        #endregion

        #region DefaultStyleKey

        protected override object DefaultStyleKey
        {
            get
            {
                // The key uses GetType(), so a subclass of this view looks for a style under its
                // own type.
                return new ComponentResourceKey(GetType(), "NdPaintViewDefaultKey");
            }
        }

        #endregion
    }
}
