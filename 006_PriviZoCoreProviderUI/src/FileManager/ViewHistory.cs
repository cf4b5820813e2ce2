using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

using WPFUILib;
using PriviZo.Core.Device.File;
using Microsoft.Win32;



namespace PriviZo.Core.Provider.UI.FileManager
{
    public class ViewHistory
    {
        #region Private Members

        /// <summary>
        /// Position of the current entry in the navigation history.
        /// </summary>
        private int _CurrentIndex = -1;

        /// <summary>
        /// The folders visited, oldest first.
        /// </summary>
        private readonly List<string> _History = new List<string>();

        #endregion 字段

        #region 事件 Events
        /// <summary>
        /// Raised when the current position in the history moves.
        /// </summary>
        public event EventHandler CurrentIndexChanged ;

        #endregion 事件

        #region 属性 Properties
      
        /// <summary>
        /// 后退
        /// </summary>
        public bool EOF
        {
            // No later entry to go forward to.
            get { return _CurrentIndex >= _History.Count - 1; }
        }

        /// <summary>
        /// 后退
        /// </summary>
        public bool BOF
        {
            // No earlier entry to go back to.
            get { return _CurrentIndex <= 0; }
        }

        /// <summary>
        /// The folder at the current position, or null while the history is empty.
        /// </summary>
        public string Current
        {
            get { return _CurrentIndex < 0 ? null : _History[_CurrentIndex]; }
        }

        #endregion 属性

        /// <summary>
        /// A newly visited folder drops the entries ahead of the current one and becomes current.
        /// </summary>
        public void Add(string path)
        {
            _History.RemoveRange(_CurrentIndex + 1, _History.Count - _CurrentIndex - 1);
            _History.Add(path);
            MoveTo(_History.Count - 1);
        }

        /// <summary>
        /// 后退: the previous folder, or the current one at the start.
        /// </summary>
        public string Back()
        {
            if (!BOF) MoveTo(_CurrentIndex - 1);
            return Current;
        }

        /// <summary>
        /// 前进: the next folder, or the current one at the end.
        /// </summary>
        public string Forward()
        {
            if (!EOF) MoveTo(_CurrentIndex + 1);
            return Current;
        }

        private void MoveTo(int index)
        {
            _CurrentIndex = index;
            if (CurrentIndexChanged != null)
                CurrentIndexChanged(this, EventArgs.Empty);
        }
    }
}
