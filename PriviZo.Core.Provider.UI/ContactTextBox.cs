/*
 * Keeps the real value apart from what the box shows. mRealText holds the value. While the box is
 * unfocused it shows that value, formatted as a telephone number when IsNumber is set, or
 * DefaultText when the value is empty. Gaining focus puts the raw value back so the user edits it
 * directly; while focused, each text change is copied into mRealText and raises RealTextChanged.
 * Losing focus runs the value back through Text to reformat it. Text hides base.Text with new, so
 * code holding a plain TextBox reference writes past all of this.
 */
using System;
using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class ContactTextBox : TextBox
    {
        /// <summary>
        /// 当真是值改变时触发
        /// </summary>
        public event EventHandler RealTextChanged;

        public ContactTextBox()
        {
            this.TextChanged += new TextChangedEventHandler(ContactTextBox_TextChanged);
            this.GotFocus += new RoutedEventHandler(ContactTextBox_GotFocus);
            this.LostFocus += new RoutedEventHandler(ContactTextBox_LostFocus);
        }

        private string mRealText = string.Empty;

        private void ContactTextBox_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Placeholder and formatting writes change the shown text only.
            if (_skipTextChangeEvent || !_isFocusedWithText)
                return;
            mRealText = base.Text;
            if (RealTextChanged != null)
                RealTextChanged(this, EventArgs.Empty);
        }

        private void ContactTextBox_GotFocus(object sender, RoutedEventArgs e)
        {
            // The user edits the raw value: no placeholder, no telephone format.
            _isFocusedWithText = true;
            // The handler's skip flag keeps this write, which only swaps the shown text, from
            // raising RealTextChanged, even though the box already counts as focused.
            _skipTextChangeEvent = true;
            base.Text = mRealText;
            _skipTextChangeEvent = false;
        }

        private void ContactTextBox_LostFocus(object sender, RoutedEventArgs e)
        {
            _isFocusedWithText = false;
            // This goes through the hiding Text property rather than base.Text, so the telephone
            // format or the placeholder is applied again.
            this.Text = mRealText;
        }

        #region Properties

        private string _defaultText = string.Empty;
        /// <summary>
        /// 当为空时的初始化文本
        /// </summary>
        public string DefaultText
        {
            get { return _defaultText; }
            set { _defaultText = value; }
        }

        /// <summary>
        /// Used only when Text is written while the box is unfocused; it decides whether the value
        /// is shown in telephone format.
        /// </summary>
        private bool _isNumber = false;
        /// <summary>
        /// 控件是否只能输入数字
        /// </summary>
        public bool IsNumber
        {
            get { return _isNumber; }
            set { _isNumber = value; }
        }

        private bool _isInputingDefaultText = false;

        private bool _isDefaultText = false;

        private bool _skipTextChangeEvent = false;

        private bool _isFocusedWithText = false;

        /// <summary>
        /// 控件的真实值
        /// </summary>
        public string RealText
        {
            get { return mRealText; }
        }

        /// <summary>
        /// 控件的显示值
        /// </summary>
        public new string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                if(value != null)
                {
                    // A null write keeps the previous real value but is still shown as empty. For
                    // example, after "123", setting null shows DefaultText while RealText stays
                    // "123", and focusing the box shows "123" again.
                    mRealText = value;
                }
                if (_isFocusedWithText)
                {
                    // While focused, the raw value is written without the skip flag. If the text
                    // actually changes, the handler copies it and raises RealTextChanged.
                    base.Text = mRealText;
                    return;
                }

                _isDefaultText = string.IsNullOrEmpty(value);
                if (!_isDefaultText)
                {
                    if (_isNumber)
                    {
                        value = PriviZo.Core.Provider.UI.Common.StringFormat.GetTelephoneString(value);
                    }
                    base.Text = value;
                }
                else
                {
                    // With no DefaultText, an empty value simply shows empty.
                    if (!string.IsNullOrEmpty(_defaultText))
                    {
                        base.Text = _defaultText;
                    }
                    else
                    {
                        base.Text = value;
                    }
                }
            }
        }

        #endregion
    }
}
