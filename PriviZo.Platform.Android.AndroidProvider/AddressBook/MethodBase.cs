/*
 * Base for contact items, holding their kind, label, and pending label, plus a change flag.
 */
namespace PriviZo.Platform.Android.AndroidProvider.AddressBook
{
    /// <summary>
    /// 联系方式基类：项的种类，以及各类项共有的标签和修改标记
    /// </summary>
    public abstract class MethodBase
    {
        private MethodKind _kind;
        protected string _label;
        protected string _newLabel;
        /// <summary>
        /// This has no public setter. Derived code sets it, as PhoneInfo.NewNumber does, and
        /// IsChanged only reads it.
        /// </summary>
        protected bool _isChanged;

        public MethodKind Kind
        {
            get { return _kind; }
            set { _kind = value; }
        }

        /// <summary>
        /// 是否有待写回手机的修改
        /// </summary>
        public bool IsChanged
        {
            get { return _isChanged; }
        }
    }
}
