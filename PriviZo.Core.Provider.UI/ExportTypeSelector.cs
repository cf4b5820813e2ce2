/*
 * Dialog form for choosing one export format from a set of radio buttons. The caller passes the
 * formats to offer as a flag set in DisplayType and the one to preselect in DefaultType. On
 * Loaded, each radio is shown only if its Tag names a flag inside DisplayType, and it is checked
 * only if that flag equals DefaultType. OK copies the checked radio's type into ExportType, Cancel
 * sets ExportType.None, and both close the form, so the caller reads ExportType afterwards.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using WPFUILib;
using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public class TypeChangeEventArgs
    {
        ExportType type;
        public ExportType ExportType { set { type = value; } }
    }
    /// <summary>
    /// Interaction logic for ExportTypeSelector.xaml
    /// </summary>
    public partial class ExportTypeSelector : WPFBaseForm
    {
        internal TextBlock lblTitle;
        internal RadioButton radioButton_Txt;
        internal RadioButton radioButton_Excel;
        internal RadioButton radioButton_Xml;
        internal RadioButton radioButton_VCard;
        internal RadioButton radioButton_Csv;
        internal RadioButton radioButton_Outlook;
        internal RadioButton radioButton_iContact;
        internal RadioButton radioButton_sqlite;
        internal RadioButton radioButton_data;
        internal Button button_Ok;
        internal Button button_Cancel;

        /// <summary>
        /// Passes null as the range list and -1 as the default range.
        /// </summary>
        public ExportTypeSelector(ExportType type, ExportType defaultType)
            : this(type, defaultType, null, -1)
        {
        }

        public ExportTypeSelector(ExportType type, ExportType defaultType, List<string> range, int defaultRange)
        {
            InitializeComponent();
            DisplayType = type;
            DefaultType = defaultType;
            Visibility = Visibility.Visible;
        }
        ExportType exportType;
        /// <summary>
        /// The chosen format once the form closes (the constructor shows it); None after Cancel.
        /// </summary>
        public ExportType ExportType { get { return exportType; } set { exportType = value; } }
        public ExportType DefaultType { set; get; }
        public ExportType DisplayType { set; get; }
        public string Description { set; get; }

        /// <summary>
        /// Loads ExportTypeSelector.xaml and puts each named element into the field of its name.
        /// </summary>
        private void InitializeComponent()
        {
            Grid root = (Grid)System.Windows.Application.LoadComponent(new Uri("/PriviZo.Core.Provider.UI;component/ExportTypeSelector.xaml", UriKind.Relative));
            foreach (FieldInfo field in typeof(ExportTypeSelector).GetFields(BindingFlags.Instance | BindingFlags.NonPublic))
            {
                object element = root.FindName(field.Name);
                if (element != null && field.FieldType.IsInstanceOfType(element))
                    field.SetValue(this, element);
            }
            Content = root;
            SizeToContent = SizeToContent.WidthAndHeight;
            Loaded += ExportTypeSelector_Loaded;
            button_Ok.Click += button_Ok_Click;
            button_Cancel.Click += delegate { exportType = ExportType.None; Close(); };
        }

        /// <summary>
        /// Every radio in one fixed order; button_Ok_Click walks this order, so if several were
        /// checked the last one in it would win.
        /// </summary>
        private IEnumerable<RadioButton> TypeButtons
        {
            get { return new[] { radioButton_Txt, radioButton_Excel, radioButton_Xml, radioButton_VCard, radioButton_Csv, radioButton_Outlook, radioButton_iContact, radioButton_sqlite, radioButton_data }; }
        }

        /// <summary>
        /// Shows the formats of DisplayType, checks DefaultType.
        /// </summary>
        private void ExportTypeSelector_Loaded(object sender, RoutedEventArgs e)
        {
            lblTitle.Text = Description;
            foreach (RadioButton radio in TypeButtons)
            {
                // Each radio's Tag must be a string naming an ExportType member, or the cast or
                // Enum.Parse throws.
                ExportType type = (ExportType)Enum.Parse(typeof(ExportType), (string)radio.Tag);
                // Bitwise test against the offered set. Example: with DisplayType = Excel | Csv,
                // radioButton_Excel and radioButton_Csv stay visible while a radio tagged Txt is
                // collapsed.
                radio.Visibility = (DisplayType & type) != 0 ? Visibility.Visible : Visibility.Collapsed;
                // Checking ignores visibility, so a DefaultType outside DisplayType leaves its
                // collapsed radio checked.
                radio.IsChecked = type == DefaultType;
            }
        }

        private void button_Ok_Click(object sender, RoutedEventArgs e)
        {
            // If no radio is checked, exportType keeps whatever it held before.
            foreach (RadioButton radio in TypeButtons)
                if (radio.IsChecked == true)
                    exportType = (ExportType)Enum.Parse(typeof(ExportType), (string)radio.Tag);
            Close();
        }
    }
}
