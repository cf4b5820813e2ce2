/*
 * A titled section of editable rows for one kind of contact data. The add button creates a
 * TypeTextEditor that gets the view's settings at that moment. ValueChanged is raised when a row
 * is added and whenever any row's value changes. Settings must therefore be set before rows are
 * added, because a row does not see later changes.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using Language;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// PimKindView.xaml 的交互逻辑
    /// </summary>
    public partial class PimKindView : UserControl
    {
        private DataKind _kind = DataKind.Phone;
        private string _title = string.Empty;
        private PimKindViewType _viewType = PimKindViewType.Common;
        private bool _isNumber = false;
        /// <summary>
        /// 单元值改变事件
        /// </summary>
        public event EventHandler ValueChanged;
        private string[] _defaultValues;
        private object _customType;
        private Dictionary<object, string> _typeDictionary;
        private object _defaultType;

        #region Functions

        /// <summary>
        /// 构造函数
        /// </summary>
        public PimKindView()
        {
            InitializeComponent();
            btnAdd.Click += new RoutedEventHandler(btnAdd_Click);
        }

        /// <summary>
        /// Adds an empty row of the view's kind, starting with the default type.
        /// </summary>
        private void btnAdd_Click(object sender, RoutedEventArgs e)
        {
            // The editor gets the view type, number mode, default values and type table as they
            // are now.
            TypeTextEditor editor = new TypeTextEditor();
            editor.ViewType = _viewType;
            editor.IsNumber = _isNumber;
            editor.DefaultValues = _defaultValues;
            editor.SetTypes(_typeDictionary, _customType, _defaultType);
            // The row's changes are passed on with this view as the sender.
            editor.ValueChanged += delegate { if (ValueChanged != null) ValueChanged(this, EventArgs.Empty); };
            childrenPanel.Children.Add(editor);
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        #endregion

        #region Properties

        /// <summary>
        /// 数据类型
        /// </summary>
        public DataKind Kind
        {
            set { _kind = value; }
        }

        /// <summary>
        /// 标题
        /// </summary>
        public string Title
        {
            get { return _title; }
            // Setting the title also shows it in the title text block.
            set { _title = value; txtTitle.Text = value; }
        }

        /// <summary>
        /// 内容格式
        /// </summary>
        public PimKindViewType ViewType
        {
            set { _viewType = value; }
        }

        public bool IsNumber
        {
            set { _isNumber = value; }
        }

        /// <summary>
        /// 默认显示框
        /// </summary>
        public string[] DefaultValues { set => _defaultValues = value; }
        /// <summary>
        /// 自定义类型
        /// </summary>
        public object CustomType { set => _customType = value; }
        /// <summary>
        /// 类型显示与内部类型字典
        /// </summary>
        public Dictionary<object, string> TypeDictionary { set => _typeDictionary = value; }
        /// <summary>
        /// 默认类型
        /// </summary>
        public object DefaultType { set => _defaultType = value; }
        #endregion
    }
}
