/*
 * One edited piece of contact data, given as read-only properties over private fields: its
 * DataKind, the ActionState after the edit, a type object, the edited values, a label and an
 * attached object.
 */
using System;

namespace PriviZo.Core.Provider.UI
{
    public class ChangedResult
    {
        #region Private

        private DataKind _kind;
        private ActionState _action;
        private object _type;
        /// <summary>
        /// The Values property returns this array itself, not a copy, so callers share one array.
        /// </summary>
        private string[] _values;
        private string _label;
        /// <summary>
        /// Exposed as Tag, the object the edited data belongs to.
        /// </summary>
        private object _tag;

        #endregion

        #region Properties

        /// <summary>
        /// 数据类型
        /// </summary>
        public DataKind Kind
        {
            get { return _kind; }
        }

        /// <summary>
        /// 发生编辑后的状态
        /// </summary>
        public ActionState ActionState
        {
            get { return _action; }
        }

        /// <summary>
        /// 类型
        /// </summary>
        public object Type
        {
            get { return _type; }
        }

        /// <summary>
        /// 编辑后给定的值
        /// </summary>
        public string[] Values
        {
            get { return _values; }
        }

        /// <summary>
        /// 标签
        /// </summary>
        public string Label
        {
            get { return _label; }
        }

        /// <summary>
        /// 携带的数据对象
        /// </summary>
        public object Tag
        {
            get { return _tag; }
        }

        #endregion
    }
}
