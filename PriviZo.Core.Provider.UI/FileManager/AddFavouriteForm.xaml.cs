/*
 * Dialog that adds a favourite folder or edits an existing one; which constructor is used fixes
 * the mode. In add mode the name is prefilled from the path's last segment, and OK creates a new
 * item. In edit mode OK writes both text boxes back into the given item. The caller reads Item
 * once the dialog has closed.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Provider.UI.FileManager.ViewModel;

namespace PriviZo.Core.Provider.UI.FileManager
{
    /// <summary>
    /// AddFavoutiteForm.xaml 的交互逻辑
    /// </summary>
    public partial class AddFavoutiteForm : FuncBaseForm
    {
        private OperMode _OperMode;

        private FavouriteItemViewModel _Item;

        /// <summary>
        /// 添加: a new favourite for the given folder.
        /// </summary>
        public AddFavoutiteForm(string path)
        {
            InitializeComponent();
            _OperMode = OperMode.ADD;
            txtPath.Text = path;
            // Trailing slashes are trimmed first, so "C:\Docs\" gives "Docs"; without the trim,
            // GetFileName would return an empty name.
            txtName.Text = System.IO.Path.GetFileName(path.TrimEnd('/', '\\'));
        }

        /// <summary>
        /// 编辑: OK writes the name and path into the item.
        /// </summary>
        public AddFavoutiteForm(FavouriteItemViewModel item)
        {
            InitializeComponent();
            _OperMode = OperMode.EDIT;
            _Item = item;
            txtName.Text = item.DisplayName;
            txtPath.Text = item.Path;
        }

        /// <summary>
        /// The added or edited favourite; null when adding was cancelled.
        /// </summary>
        public FavouriteItemViewModel Item
        {
            get { return _Item; }
        }

        public override void ChangeLanguage()
        {
            global::Language.Resources.Culture = LanguageService.Culture;
            Title = _OperMode == OperMode.ADD ? global::Language.Resources.AddFavoutiteForm_TitleAdd : global::Language.Resources.AddFavoutiteForm_TitleEdit;
            lblName.Text = global::Language.Resources.AddFavoutiteForm_Name;
            lblPath.Text = global::Language.Resources.AddFavoutiteForm_Path;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            if (_OperMode == OperMode.ADD)
                _Item = new FavouriteItemViewModel(txtName.Text, txtPath.Text);
            else
            {
                // The caller's own object is changed, and only on OK; after Cancel it keeps its
                // old values, and Item still returns it.
                _Item.DisplayName = txtName.Text;
                _Item.Path = txtPath.Text;
            }
            // Setting DialogResult closes a window shown with ShowDialog and makes ShowDialog
            // return this value.
            DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
        }
    }
}
