/*
 * Holds the data for an element being resized or moved by a mouse drag, and computes the element's
 * new bounds from it. ElementStartSize is a Point whose X is the width and whose Y is the height.
 */
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI.ImageEditor
{
    public class ImageEditResizeEventArgs
    {
        private ResizeDirection _direction;
        private UIElement _resizeElement;
        private Point _elementStartPoint;
        private Point _elementStartSize;
        private Point _mouseStartPoint;
        private Point _mousePoint;

        public ResizeDirection Direction { get { return _direction; } set { _direction = value; } }
        public UIElement ResizeElement { get { return _resizeElement; } set { _resizeElement = value; } }
        public Point ElementStartPoint { get { return _elementStartPoint; } set { _elementStartPoint = value; } }
        public Point ElementStartSize { get { return _elementStartSize; } set { _elementStartSize = value; } }
        public Point MouseStartPoint { get { return _mouseStartPoint; } set { _mouseStartPoint = value; } }
        public Point MousePoint { get { return _mousePoint; } set { _mousePoint = value; } }

        /// <summary>
        /// The element's new bounds: the edges the direction names follow the mouse (All moves
        /// the whole element); a side never gets shorter than 1.
        /// </summary>
        public Rect NewBounds
        {
            get
            {
                // The edges are moved by the mouse's offset from where the drag started, not by
                // its last step.
                double dx = _mousePoint.X - _mouseStartPoint.X, dy = _mousePoint.Y - _mouseStartPoint.Y;
                double left = _elementStartPoint.X, top = _elementStartPoint.Y;
                double right = left + _elementStartSize.X, bottom = top + _elementStartSize.Y;
                // The direction's enum name is tested for the letters W, E, N and S, so any name
                // containing a letter moves that edge.
                string d = _direction.ToString();
                if (_direction == ResizeDirection.All)
                    return new Rect(left + dx, top + dy, _elementStartSize.X, _elementStartSize.Y);
                if (d.Contains("W")) left = System.Math.Min(left + dx, right - 1);
                // For a start left of 10 and width 100, dx = 20 moves the right edge to 130,
                // giving width 120. dx = -200 would give -90, so the edge is held at 11 and the
                // width is 1.
                if (d.Contains("E")) right = System.Math.Max(right + dx, left + 1);
                if (d.Contains("N")) top = System.Math.Min(top + dy, bottom - 1);
                if (d.Contains("S")) bottom = System.Math.Max(bottom + dy, top + 1);
                return new Rect(left, top, right - left, bottom - top);
            }
        }
    }
}
