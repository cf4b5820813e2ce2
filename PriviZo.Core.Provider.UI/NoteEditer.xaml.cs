/*
 * A titled text box for a note: Data holds the entered text, and ValueChanged is raised whenever
 * the box raises RealTextChanged.
 */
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
        private string _title = string.Empty;
        private string _data = string.Empty;
        private string _defaultValue = string.Empty;

		public NoteEditer()
		{
            this.InitializeComponent();
            this.txtData.RealTextChanged += new EventHandler(this.txtData_RealTextChanged);
		}

        public string Title { get { return _title; } set { _title = value; lblTitle.Text = value; } }

        /// <summary>
        /// Null becomes an empty string, so Data holds no null after being set here.
        /// </summary>
        public string Data { get { return _data; } set { _data = value ?? string.Empty; txtData.Text = _data; } }

        /// <summary>
        /// Text is set again after DefaultText, so the box shows the current data together with the
        /// new default.
        /// </summary>
        public string DefaultValue { get { return _defaultValue; } set { _defaultValue = value; txtData.DefaultText = value; txtData.Text = _data; } }

        private void txtData_RealTextChanged(object sender, EventArgs e)
        {
            // Data is updated before ValueChanged is raised, so handlers read the new text.
            _data = txtData.RealText;
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }
	}
}
