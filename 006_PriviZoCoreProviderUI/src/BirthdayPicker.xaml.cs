using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for BirthdayPicker.xaml
    /// </summary>
    public partial class BirthdayPicker : UserControl
    {
        public event EventHandler ValueChanged;

        public BirthdayPicker()
        {
            InitializeComponent();

            // Changes to the date picker's text are routed through this control's handler.
            picker.TextChanged += new EventHandler<TextChangedEventArgs>(picker_TextChanged);
        }

        /// <summary>
        /// 相对时间(以1900年为计算时间. 如:2012年对应的为112(2012-1900))
        /// </summary>
        public string Birthday
        {
            get { return GetBirthday(); }
            set { SetBirthday(value); }
        }

        public string Title
        {
            get { return lblTitle.Text; }
            set { lblTitle.Text = value; }
        }

        public string DefaultValue
        {
            set { }
        }
    }
}
