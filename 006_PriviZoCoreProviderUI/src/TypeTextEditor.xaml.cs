using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using PriviZo.Core.Provider.Services;
using PriviZo.Core.Provider.Context;
using WPFUILib;
using System.Linq.Expressions;
using PriviZo.Core.Provider.ViewModels;
using Language;
using PriviZo.ProviderService;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// TypeTextEditor.xaml 的交互逻辑
    /// </summary>
    public partial class TypeTextEditor : UserControl
    {
        /// <summary>
        /// 单元值改变事件
        /// </summary>
        public event EventHandler ValueChanged;

        private object _orginalType;
        private object _currentType;
        private object _customType;
        private string _label;
        private PimKindViewType _viewType;
        private string[] _contents;
        private bool _isNumber;
        private ActionState _actionState;
        private string[] _defaultValues;
        private ContextMenu _menu;
        private WPFBaseForm ownerForm;

        public bool IsNumber
        {
            get { return _isNumber; }
            // Setting true attaches the number key filter to all four text boxes.
            set
            {
                _isNumber = value;
                if (value)
                {
                    txt1.PreviewKeyDown += txt_number_PreviewKeyDown;
                    txt2.PreviewKeyDown += txt_number_PreviewKeyDown;
                    txt3.PreviewKeyDown += txt_number_PreviewKeyDown;
                    txt4.PreviewKeyDown += txt_number_PreviewKeyDown;
                }
            }
        }

        public PimKindViewType ViewType
        {
            get { return _viewType; }
            set
            {
                _viewType = value;
            }
        }

        /// <summary>
        /// The array is kept by reference, not copied.
        /// </summary>
        public string[] DefaultValues { get => _defaultValues; set => _defaultValues = value; }

        /// <summary>
        /// There is no public setter. Callers read the state after editing.
        /// </summary>
        public ActionState ActionState
        {
            get { return _actionState; }
        }
    }
}
