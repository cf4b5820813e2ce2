/*
 * Draws one element over another in the adorner layer. The child joins both the logical and visual
 * trees of the adorner and is reported as its only child. It is measured with the adorner's
 * constraint and arranged as a strip across the top of the adorned element.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI.Application
{
    public class AppUIElementAdorner : Adorner
    {

        UIElement child;

        public AppUIElementAdorner(UIElement element, UIElement child)
            : base(element)
        {
            this.child = child;
            // Without AddVisualChild the child would never render or receive input. The logical
            // link lets it inherit properties and find resources through the adorner.
            AddLogicalChild(child);
            AddVisualChild(child);
        }

        #region Visual & Logical tree

        protected override System.Collections.IEnumerator LogicalChildren
        {
            get
            {
                ArrayList list = new ArrayList();
                list.Add(this.child);
                return list.GetEnumerator();
            }
        }

        /// <summary>
        /// Fixed at 1, to match GetVisualChild, which ignores the index and always returns the
        /// child.
        /// </summary>
        protected override int VisualChildrenCount
        {
            get { return 1; }
        }

        protected override Visual GetVisualChild(int index)
        {
            return child;
        }

        protected override Size MeasureOverride(Size constraint)
        {
            child.Measure(constraint);
            return child.DesiredSize;
        }

        /// <summary>
        /// The child lies across the top of the adorned element, as wide as it.
        /// </summary>
        protected override Size ArrangeOverride(Size finalSize)
        {
            child.Arrange(new Rect(0, 0, AdornedElement.RenderSize.Width, child.DesiredSize.Height));
            return finalSize;
        }

        public UIElement Child
        {
            get { return child; }
        }

        #endregion
    }
}
