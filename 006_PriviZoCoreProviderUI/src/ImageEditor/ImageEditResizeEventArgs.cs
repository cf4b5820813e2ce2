using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI.ImageEditor
{
    /// <summary>
    /// Carries the state of one resize step: the direction, the element, its start position and
    /// size, the mouse start point and the current mouse point.
    /// </summary>
    public class ImageEditResizeEventArgs
    {
        private ResizeDirection _direction;
        private UIElement _resizeElement;
        private Point _elementStartPoint;
        private Point _elementStartSize;
        private Point _mouseStartPoint;
        private Point _mousePoint;

        public ResizeDirection Direction { set { _direction = value; } }
        public UIElement ResizeElement { set { _resizeElement = value; } }
        public Point ElementStartPoint { set { _elementStartPoint = value; } }
        public Point ElementStartSize { set { _elementStartSize = value; } }
        public Point MouseStartPoint { set { _mouseStartPoint = value; } }
        public Point MousePoint { set { _mousePoint = value; } }
    }
}
