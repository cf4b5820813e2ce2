/*
 * Edits a contact name either as family and first name boxes or as one full-name box, chosen by
 * ViewType. Setters store the value and push it into its box. Any edit copies all three boxes back
 * into the fields and raises ValueChanged. The default texts are handed to the boxes as their
 * DefaultText.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
	/// <summary>
	/// NameEditer.xaml 的交互逻辑
	/// </summary>
	public partial class NameEditer : UserControl
	{
        public event EventHandler ValueChanged;
        /// <summary>
        /// Name fields start as empty strings rather than null.
        /// </summary>
        private string _familyNameDefaultText = string.Empty;
        private string _firstNameDefaultText = string.Empty;
        private string _fullNameDefaultText = string.Empty;
        private string _familyName = string.Empty;
        private string _firstName = string.Empty;
        private string _fullName = string.Empty;
        private NameViewType _viewType = NameViewType.FamilyFirstName;

		/// <summary>
		/// SetView runs after InitializeComponent so the view type is applied to elements that
		/// already exist.
		/// </summary>
		public NameEditer()
		{
            this.InitializeComponent();
            this.SetView();
		}

        /// <summary>
        /// After the default text changes, the stored value is written back into the box.
        /// </summary>
        public string FamilyNameDefaultText { get { return _familyNameDefaultText; } set { _familyNameDefaultText = value; txt1.DefaultText = value; txt1.Text = _familyName; } }

        public string FirstNameDefaultText { get { return _firstNameDefaultText; } set { _firstNameDefaultText = value; txt2.DefaultText = value; txt2.Text = _firstName; } }

        public string FullNameDefaultText { get { return _fullNameDefaultText; } set { _fullNameDefaultText = value; txt3.DefaultText = value; txt3.Text = _fullName; } }

        /// <summary>
        /// Null is stored as an empty string, so the getter never returns null.
        /// </summary>
        public string FamilyName { get { return _familyName; } set { _familyName = value ?? string.Empty; txt1.Text = _familyName; } }

        public string FirstName { get { return _firstName; } set { _firstName = value ?? string.Empty; txt2.Text = _firstName; } }

        public string FullName { get { return _fullName; } set { _fullName = value ?? string.Empty; txt3.Text = _fullName; } }

        public NameViewType ViewType { get { return _viewType; } set { _viewType = value; SetView(); } }

        public string Title { get { return lblTitle.Text; } set { lblTitle.Text = value; } }

        public ContactTextBox Txt3 { get { return txt3; } }

        public ContactTextBox Txt1 { get { return txt1; } }

        /// <summary>
        /// FamilyFirstName shows the family and first name boxes, Name the one display name box.
        /// </summary>
        private void SetView()
        {
            // Every view type other than FamilyFirstName shows only the full-name box.
            bool split = _viewType == NameViewType.FamilyFirstName;
            txt1.Visibility = txt2.Visibility = split ? Visibility.Visible : Visibility.Collapsed;
            txt3.Visibility = split ? Visibility.Collapsed : Visibility.Visible;
        }

        /// <summary>
        /// Reads all three boxes whichever one raised the event, so each field matches its box
        /// after any edit, hidden boxes included. ValueChanged carries no detail, so listeners read
        /// the properties.
        /// </summary>
        private void txt_RealTextChanged(object sender, EventArgs e)
        {
            _familyName = txt1.RealText;
            _firstName = txt2.RealText;
            _fullName = txt3.RealText;
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }
	}
}
