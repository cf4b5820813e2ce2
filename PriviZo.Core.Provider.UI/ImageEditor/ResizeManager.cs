/*
 * Turns mouse drags on registered elements into resize or move requests within one container. Once
 * the manager is enabled, a left press on an element records the edge or corner that was hit and
 * the starting positions in container coordinates. Each later move over the container raises
 * Resize with that start state and the current point, and the release ends the drag. The manager
 * only reports. A Resize handler must apply the new bounds itself, for example from NewBounds.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PriviZo.Core.Provider.UI.ImageEditor
{
    /// <summary>
    /// 大小调整管理类
    /// </summary>
    public partial class ResizeManager
    {
        /// <summary>
        /// 被操作的容器
        /// </summary>
        private FrameworkElement _container;
        /// <summary>
        /// These are the elements registered for resizing. The fields below hold the press state
        /// and the starting geometry of one drag.
        /// </summary>
        private List<FrameworkElement> _resizeElements = new List<FrameworkElement>();
        private bool _isMouseDown = false;
        private bool _isResizing = false;
        private FrameworkElement _startElement;
        private Point _elementStartPoint;
        private Point _mouseStartPoint;
        private Point _elementStartSize;
        /// <summary>
        /// With 5, a point within 5 units of a side counts as on that side.
        /// </summary>
        private double _sizeDep = 5;

        private ResizeDirection _direction;

        #region private

        /// <summary>
        /// Off by default, so presses are ignored until Enabled is set true. Hovering still changes
        /// the cursor while it is off.
        /// </summary>
        private bool _enabled = false;
        #endregion

        /// <summary>
        /// The move and release handlers go on the container, not on each element, so a drag is
        /// still tracked when the pointer leaves the element being resized.
        /// </summary>
        public ResizeManager(FrameworkElement container)
        {
            this._container = container;
            this._container.AddHandler(FrameworkElement.MouseMoveEvent, new MouseEventHandler(Container_MouseMove));
            this._container.AddHandler(FrameworkElement.MouseUpEvent, new MouseButtonEventHandler(Container_MouseUp));
        }

        /// <summary>
        /// 尺寸调整事件
        /// </summary>
        public event ResizeManager.ImageEditResizeEventHandler Resize;

        public bool Enabled
        {
            set { _enabled = value; }
        }

        public delegate void ImageEditResizeEventHandler(object sender, ImageEditResizeEventArgs e);

        /// <summary>
        /// Registers an element: pressing the mouse on it starts a drag whose direction is the edge
        /// or corner under the mouse (within _sizeDep), or All (a move) inside it.
        /// </summary>
        public void AddResizeElement(FrameworkElement element)
        {
            _resizeElements.Add(element);
            element.MouseLeftButtonDown += Element_MouseDown;
            element.MouseMove += delegate(object sender, MouseEventArgs e)
            {
                // This is skipped during a drag, so the cursor keeps the starting edge's shape.
                if (!_isMouseDown)
                    element.Cursor = GetCursor(GetDirection(element, e.GetPosition(element)));
            };
        }

        private ResizeDirection GetDirection(FrameworkElement element, Point p)
        {
            bool w = p.X <= _sizeDep, e = p.X >= element.ActualWidth - _sizeDep;
            bool n = p.Y <= _sizeDep, s = p.Y >= element.ActualHeight - _sizeDep;
            // South is tested before north and west before east, so where the bands overlap on a
            // small element, south or west wins. For a 100 by 50 element, (2, 48) gives SW, (50,
            // 3) gives N and (50, 25) gives All.
            if (s) return w ? ResizeDirection.SW : e ? ResizeDirection.SE : ResizeDirection.S;
            if (n) return w ? ResizeDirection.NW : e ? ResizeDirection.NE : ResizeDirection.N;
            return w ? ResizeDirection.W : e ? ResizeDirection.E : ResizeDirection.All;
        }

        private static Cursor GetCursor(ResizeDirection direction)
        {
            switch (direction)
            {
                case ResizeDirection.N: case ResizeDirection.S: return Cursors.SizeNS;
                case ResizeDirection.E: case ResizeDirection.W: return Cursors.SizeWE;
                case ResizeDirection.NW: case ResizeDirection.SE: return Cursors.SizeNWSE;
                case ResizeDirection.NE: case ResizeDirection.SW: return Cursors.SizeNESW;
                default: return Cursors.SizeAll;
            }
        }

        private void Element_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (!_enabled) return;
            _startElement = (FrameworkElement)sender;
            _direction = GetDirection(_startElement, e.GetPosition(_startElement));
            // Start values use container coordinates, the same space as the mouse points sent with
            // Resize, so a handler can subtract them directly.
            _elementStartPoint = _startElement.TranslatePoint(new Point(), _container);
            _elementStartSize = new Point(_startElement.ActualWidth, _startElement.ActualHeight);
            _mouseStartPoint = e.GetPosition(_container);
            _isMouseDown = true;
            // Capture sends move and release events to the container even when the pointer is
            // outside it. Handled keeps the press from reaching the element's ancestors.
            _container.CaptureMouse();
            e.Handled = true;
        }

        private void Container_MouseMove(object sender, MouseEventArgs e)
        {
            if (!_isMouseDown) return;
            _isResizing = true;
            // Each event repeats the same start values and only the current point changes, so a
            // handler works from the start rather than summing deltas.
            if (Resize != null)
                Resize(this, new ImageEditResizeEventArgs
                {
                    Direction = _direction, ResizeElement = _startElement, ElementStartPoint = _elementStartPoint,
                    ElementStartSize = _elementStartSize, MouseStartPoint = _mouseStartPoint, MousePoint = e.GetPosition(_container)
                });
        }

        private void Container_MouseUp(object sender, MouseButtonEventArgs e)
        {
            if (!_isMouseDown) return;
            // Clearing the flag stops further Resize events until the next press.
            _isMouseDown = _isResizing = false;
            _container.ReleaseMouseCapture();
        }
    }
}
