/*
 * Declares a position in a view history: a private current index, an event CurrentIndexChanged and
 * two get-only flags, EOF and BOF.
 */
using System;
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
        /// The position in the history; as an int field it starts at 0.
        /// </summary>
        private int _CurrentIndex;

        #endregion 字段

        #region 事件 Events
        public event EventHandler CurrentIndexChanged ;

        #endregion 事件

        #region 属性 Properties
      
        /// <summary>
        /// 后退
        /// </summary>
        public bool EOF { get;}

        /// <summary>
        /// 后退
        /// </summary>
        public bool BOF{ get;}

        #endregion 属性
    }
}
