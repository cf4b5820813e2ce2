using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using WPFUILib;
using System.Windows.Forms;
namespace PriviZo.Platform.iPhone.iPhoneUI
{
    /// <summary>
    /// TextEditForm.xaml 的交互逻辑
    /// </summary>
    public partial class TextEditForm : WPFBaseForm
    {
        /// <summary>
        /// The path is kept as filePath; text becomes the initial fileText.
        /// </summary>
        public TextEditForm(string path, string text)
        {
            fileText = string.Empty;
            filePath = string.Empty;
            fileTemp = string.Empty;
            isChange = false;
            // Text is treated as UTF-8 unless TextCode is changed later.
            TextCode = System.Text.Encoding.UTF8;
            FileName = string.Empty;
            // -1 marks that no start position has been set yet.
            StartIndex = -1;
            mnu = new System.Windows.Controls.ContextMenu();
            mniSave = null;
            mniCopy = null;
            mniPaste = null;
            mniCut = null;
            mniRestore = null;
            mniCancel = null;
            // Every field is reset before InitializeComponent, so the path and text arguments are
            // applied only after the designer controls exist.
            InitializeComponent();
            filePath = path;
            fileText = text;

        }

        /// <summary>
        /// Only the text is kept; filePath stays empty.
        /// </summary>
        public TextEditForm(string text)
        {
            fileText = string.Empty;
            filePath = string.Empty;
            fileTemp = string.Empty;
            isChange = false;
            TextCode = System.Text.Encoding.UTF8;
            FileName = string.Empty;
            StartIndex = -1;
            mnu = new System.Windows.Controls.ContextMenu();
            mniSave = null;
            mniCopy = null;
            mniPaste = null;
            mniCut = null;
            mniRestore = null;
            mniCancel = null;
            InitializeComponent();
            fileText = text;
        }

        /// <summary>
        /// Starts with empty text and no path.
        /// </summary>
        public TextEditForm()
        {
            fileText = string.Empty;
            filePath = string.Empty;
            fileTemp = string.Empty;
            isChange = false;
            TextCode = System.Text.Encoding.UTF8;
            FileName = string.Empty;
            StartIndex = -1;
            mnu = new System.Windows.Controls.ContextMenu();
            mniSave = null;
            mniCopy = null;
            mniPaste = null;
            mniCut = null;
            mniRestore = null;
            mniCancel = null;
            InitializeComponent();
        }

        /// <summary>
        /// 查找替换
        /// </summary>
        private void btn_FindRepalce_Click(object sender, EventArgs e)
        {
            // Each click replaces the next txtFind from StartIndex with txtReplace; when none is
            // left StartIndex goes back to -1, so the next click starts from the top.
            if (txtFind.Text.Length == 0) return;
            int found = rtbEdit.Find(txtFind.Text, Math.Min(Math.Max(StartIndex, 0), rtbEdit.TextLength), RichTextBoxFinds.None);
            if (found < 0)
            {
                StartIndex = -1;
                return;
            }
            rtbEdit.SelectedText = txtReplace.Text;   // Find selected the match
            StartIndex = found + txtReplace.Text.Length;
        }

        /// <summary>
        /// Save: keeps the edited text for the caller (FileText, IsChange) and closes the form.
        /// </summary>
        private void mniSave_Click(object sender, EventArgs e)
        {
            fileText = rtbEdit.Text;
            isChange = true;
            Close();
        }

        /// <summary>
        /// 撤销操作
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Undo acts on the editor's own history, so it covers only edits made in rtbEdit.
            rtbEdit.Undo();			//执行撤销命令
        }

        /// <summary>
        /// 还原撤销操作
        /// </summary>
        private void btnRestore_Click(object sender, EventArgs e)
        {
            // Redo can only reapply changes that were undone and not yet overwritten by a new
            // edit.
            rtbEdit.Redo();		//执行还原撤销命令
        }

        private void rtbEdit_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
                mnu.IsOpen = true;
        }
    }
}
