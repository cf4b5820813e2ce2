/*
 * A bindable description of one theme. Name, Source and IsActive raise PropertyChanged on every
 * set, even when the value is unchanged, while Tag and isEvaluate change silently.
 */
using System.ComponentModel;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI
{
    public class ThemeInfo : INotifyPropertyChanged
    {
        private string _name = string.Empty;
        private ImageSource _source = null;
        private bool _isevaluate = false;
        /// <summary>
        /// Tag starts as a boxed false, not null.
        /// </summary>
        private object _obj = false;
        public bool isEvaluate { set { _isevaluate = value; } }
        /// <summary>
        /// 保存数据类型
        /// </summary>
        public object Tag { get { return _obj; } set { _obj = value; } }
        /// <summary>
        /// 图例
        /// </summary>
        public ImageSource Source
        {
            get { return _source; }
            set { _source = value; OnPropertyChanged("Source"); }
        }
        /// <summary>
        /// 主题名称
        /// </summary>
        public string Name
        {
            get { return _name; }
            set { _name = value; OnPropertyChanged("Name"); }
        }
        /// <summary>
        /// Nullable, so a third state, null, can be stored besides true and false.
        /// </summary>
        private bool? _isActive = false;
        public bool? IsActive
        {
            get { return _isActive; }
            set { _isActive = value; OnPropertyChanged("IsActive"); }
        }

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string propertyName)
        {
            // Copying the handler first means a listener removed between the null check and the
            // call cannot leave a null to invoke.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion
    }
}
