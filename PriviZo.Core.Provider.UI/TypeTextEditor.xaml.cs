/*
 * Edits one contact value made of one to four text boxes, plus a button whose popup lists the
 * value's types. The owner fills it in before it loads, by setting ViewType, IsNumber and
 * DefaultValues and by calling SetTypes, because the box layout and default texts are applied only
 * when Loaded fires. Typing, choosing a type and removing all raise ValueChanged. ActionState
 * records what happened to the row: it starts as Add, and the remove button sets Remove.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Collections.Generic;
using System.Windows.Input;
using WPFUILib;
using Language;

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
            // Setting true attaches the number key filter to all four text boxes (once); false takes it off.
            set
            {
                _isNumber = value;
                txt1.PreviewKeyDown -= txt_number_PreviewKeyDown;
                txt2.PreviewKeyDown -= txt_number_PreviewKeyDown;
                txt3.PreviewKeyDown -= txt_number_PreviewKeyDown;
                txt4.PreviewKeyDown -= txt_number_PreviewKeyDown;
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

        public TypeTextEditor()
        {
            InitializeComponent();
            _actionState = ActionState.Add;
            btnRemove.Content = "-";
            // The popup only opens here. ChooseType closes it when a type is picked.
            btnType.Click += delegate { pop.IsOpen = true; };
            btnRemove.Click += btnRemove_Click;
            foreach (ContactTextBox txt in new[] { txt1, txt2, txt3, txt4 })
                txt.RealTextChanged += delegate { OnValueChanged(); };
            // ApplyView runs on every Loaded, so a later change to ViewType or DefaultValues shows
            // only when the control is loaded again.
            Loaded += delegate { ApplyView(); };
        }

        /// <summary>
        /// Fills the type popup from the type dictionary (shown text by type) and shows the starting type;
        /// choosing customType asks for a label.
        /// </summary>
        public void SetTypes(Dictionary<object, string> types, object customType, object type)
        {
            _customType = customType;
            // Both start at the given type. Only ChooseType changes the current one.
            _orginalType = _currentType = type;
            pnlPop.Children.Clear();
            // With no dictionary, the popup stays empty and the button keeps its content.
            if (types == null)
                return;
            foreach (KeyValuePair<object, string> item in types)
            {
                // Each button's handler closes over its own copy of the entry, so it applies the
                // entry that button shows.
                KeyValuePair<object, string> choice = item;
                Button button = new Button { Content = choice.Value };
                button.Click += delegate { ChooseType(choice.Key, choice.Value); };
                pnlPop.Children.Add(button);
            }
            string text;
            // The null check is needed because TryGetValue throws on a null key. A type not in the
            // dictionary leaves the button's content as it was.
            if (type != null && types.TryGetValue(type, out text))
                btnType.Content = text;
        }

        private void ChooseType(object type, string text)
        {
            pop.IsOpen = false;
            // Picking the custom type opens a dialog filled with the last label. Cancelling it
            // leaves the type, the label and the button as they were, with the popup already
            // closed.
            if (Equals(type, _customType))
            {
                ownerForm = WPFBaseForm.FindOwnerForm(this);
                CustomLabelEditor editor = new CustomLabelEditor(text, _label ?? string.Empty) { Owner = ownerForm };
                if (editor.ShowDialog() != true)
                    return;
                _label = editor.CustomLabel;
                text = _label;
            }
            _currentType = type;
            btnType.Content = text;
            OnValueChanged();
        }

        /// <summary>
        /// The view type sets how many boxes show: Organization two (company, title), AddressFourItems four, else one.
        /// </summary>
        private void ApplyView()
        {
            int count = _viewType == PimKindViewType.AddressFourItems ? 4 : _viewType == PimKindViewType.Organization ? 2 : 1;
            ContactTextBox[] boxes = { txt1, txt2, txt3, txt4 };
            for (int i = 0; i < boxes.Length; i++)
            {
                boxes[i].Visibility = i < count ? Visibility.Visible : Visibility.Collapsed;
                // Default texts go to hidden boxes too. Values past the fourth are ignored, and
                // boxes without a value keep their text.
                if (_defaultValues != null && i < _defaultValues.Length)
                {
                    boxes[i].DefaultText = _defaultValues[i];
                    boxes[i].Text = boxes[i].RealText;
                }
            }
        }

        private void OnValueChanged()
        {
            // Only an UnChanged state turns into Edit, so a new row stays Add however much it is
            // edited, and a removed row stays Remove.
            if (_actionState == ActionState.UnChanged)
                _actionState = ActionState.Edit;
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        private void btnRemove_Click(object sender, RoutedEventArgs e)
        {
            _actionState = ActionState.Remove;
            // The row is collapsed, not taken out of its panel, so the owner can still find it and
            // read its Remove state.
            Visibility = Visibility.Collapsed;
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        /// <summary>
        /// Lets through digits, + * #, and the editing keys only.
        /// </summary>
        private void txt_number_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            Key k = e.Key;
            bool shift = (Keyboard.Modifiers & ModifierKeys.Shift) != 0;
            bool digit = (k >= Key.D0 && k <= Key.D9 && !shift) || (k >= Key.NumPad0 && k <= Key.NumPad9);
            // With Shift held, 3, 8 and the plus key give #, * and + on a US layout, so they pass.
            // Other shifted digits, minus and letters are blocked. Numpad digits pass with or
            // without Shift.
            bool sign = k == Key.Add || k == Key.Multiply || (shift && (k == Key.D3 || k == Key.D8 || k == Key.OemPlus));
            bool edit = k == Key.Back || k == Key.Delete || k == Key.Tab || k == Key.Left || k == Key.Right || k == Key.Home || k == Key.End;
            // Setting Handled to true drops the key before it reaches the text box.
            e.Handled = !(digit || sign || edit);
        }
    }
}
