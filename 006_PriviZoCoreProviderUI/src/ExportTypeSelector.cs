using System.Collections.Generic;
using WPFUILib;
using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public class TypeChangeEventArgs
    {
        ExportType type;
        /// <summary>
        /// Write-only: the value can be set but the event args expose no getter for it.
        /// </summary>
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

        public ExportTypeSelector(ExportType type, ExportType defaultType)
            : this(type, defaultType, null, -1)
        {
        }

        /// <summary>
        /// The range list and default range are accepted but not stored; the shorter constructor
        /// passes null and -1 for them.
        /// </summary>
        public ExportTypeSelector(ExportType type, ExportType defaultType, List<string> range, int defaultRange)
        {
            InitializeComponent();
            DisplayType = type;
            DefaultType = defaultType;
            // Made visible at construction so the selector shows without a separate call.
            Visibility = Visibility.Visible;
        }
        ExportType exportType;
        /// <summary>
        /// Write-only, like the event args type; the chosen value is kept privately.
        /// </summary>
        public ExportType ExportType { set { exportType = value; } }
        public ExportType DefaultType { set; get; }
        public ExportType DisplayType { set; get; }
        public string Description { set; get; }
    }
}
