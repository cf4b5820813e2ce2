using System;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
	/// <summary>
	/// NoteEditer.xaml 的交互逻辑
	/// </summary>
	public partial class NoteEditer : UserControl
	{
        public event EventHandler ValueChanged;
        /// <summary>
        /// Title, data and default value start as empty strings, not null.
        /// </summary>
        private string _title = string.Empty;
        private string _data = string.Empty;
        private string _defaultValue = string.Empty;

		public NoteEditer()
		{
            this.InitializeComponent();
            // The handler is attached after InitializeComponent, because txtData is created there.
            this.txtData.RealTextChanged += new EventHandler(this.txtData_RealTextChanged);
		}

        public string Title { get; set; }

        public string Data { get; set; }

        public string DefaultValue { get; set; }
	}
}
