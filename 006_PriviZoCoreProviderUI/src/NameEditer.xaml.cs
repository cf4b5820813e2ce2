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

        public string FamilyNameDefaultText { get; set; }

        public string FirstNameDefaultText { get; set; }

        public string FullNameDefaultText { get; set; }

        public string FamilyName { get; set; }

        public string FirstName { get; set; }

        public string FullName { get; set; }

        public NameViewType ViewType { get; set; }

        public string Title { get; set; }

        public ContactTextBox Txt3 { get; }

        public ContactTextBox Txt1 { get; }
	}
}
