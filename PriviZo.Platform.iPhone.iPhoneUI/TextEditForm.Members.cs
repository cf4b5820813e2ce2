using System.Text;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Platform.iPhone.iPhoneUI
{
    public partial class TextEditForm
    {
        private string fileText;
        private string filePath;
        private string fileTemp;
        private bool isChange;
        private int StartIndex;
        private ContextMenu mnu;
        private MenuItem mniSave;
        private MenuItem mniCopy;
        private MenuItem mniPaste;
        private MenuItem mniCut;
        private MenuItem mniRestore;
        private MenuItem mniCancel;

        /// <summary>The encoding of the device file's text.</summary>
        public Encoding TextCode { get; set; }

        /// <summary>The device file's name, for the title.</summary>
        public string FileName { get; set; }

        /// <summary>The text: as given, or as edited once Save kept it.</summary>
        public string FileText { get { return fileText; } }

        /// <summary>True once Save kept the edited text.</summary>
        public bool IsChange { get { return isChange; } }

        /// <summary>
        /// The constructors set the text after InitializeComponent, so it goes into the editor here.
        /// </summary>
        private void TextEditForm_Loaded(object sender, RoutedEventArgs e)
        {
            rtbEdit.Text = fileText;
            if (FileName.Length > 0)
                Title = FileName;
            mniSave = AddMenuItem("Save", mniSave_Click);
            mniCut = AddMenuItem("Cut", (s, a) => rtbEdit.Cut());
            mniCopy = AddMenuItem("Copy", (s, a) => rtbEdit.Copy());
            mniPaste = AddMenuItem("Paste", (s, a) => rtbEdit.Paste());
            mniCancel = AddMenuItem("Undo", btnCancel_Click);
            mniRestore = AddMenuItem("Redo", btnRestore_Click);
        }

        private MenuItem AddMenuItem(string header, RoutedEventHandler click)
        {
            MenuItem item = new MenuItem { Header = header };
            item.Click += click;
            mnu.Items.Add(item);
            return item;
        }
    }
}
