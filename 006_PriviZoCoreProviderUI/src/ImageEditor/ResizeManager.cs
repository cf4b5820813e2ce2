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
        private double _sizeDep = 5;

        private ResizeDirection _direction;

        #region private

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
    }
}
