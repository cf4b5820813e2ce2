/*
 * A dialog for managing the favourites list: it edits a working copy and writes it back into the
 * caller's list on OK. Each time the form shows, LoadData copies the caller's items into an
 * ObservableCollection bound to the list view. The add, separator, edit, delete and move commands
 * change that collection and set _IsEdited. OK runs SaveData, which replaces the caller's items
 * only when something changed and then clears _IsCancel; Cancel only closes. IsEdited lets the
 * caller tell a saved change from a cancel.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.UI.FileManager.ViewModel;
using WPFUILib;

namespace PriviZo.Core.Provider.UI.FileManager
{
    public partial class MgrFavoutiteForm : FuncBaseForm
    {
        /// <summary>
        /// The form starts unedited and counts as cancelled until it is saved.
        /// </summary>
        private bool _IsEdited = false;
        private bool _IsCancel = true;

        /// <summary>
        /// The caller's list, written back on OK; the form edits a copy of it.
        /// </summary>
        private readonly IList<FavouriteItemViewModel> _Favourites;
        /// <summary>
        /// Holds the same item objects as the caller's list, not clones; only the order and
        /// membership are separate.
        /// </summary>
        private ObservableCollection<FavouriteItemViewModel> _Items;

        public MgrFavoutiteForm(IList<FavouriteItemViewModel> favourites)
        {
            InitializeComponent();
            _Favourites = favourites;
            Shown += MgrFavoutiteForm_Shown;
        }

        /// <summary>
        /// True once the user saved a changed list.
        /// </summary>
        public bool IsEdited
        {
            get { return _IsEdited && !_IsCancel; }
        }

        /// <summary>
        /// The culture is set first so that every resource lookup below uses the current language.
        /// </summary>
        public override void ChangeLanguage()
        {
            global::Language.Resources.Culture = LanguageService.Culture;
            Title = global::Language.Resources.MgrFavoutiteForm_Title;
            btnAddFavoutite.Content = global::Language.Resources.ToolBar_New;
            btnAddSeparter.Content = global::Language.Resources.MgrFavoutiteForm_AddSeparter;
            btnEdit.Content = global::Language.Resources.ToolBar_Edit;
            btnDelete.Content = global::Language.Resources.ToolBar_Delete;
            btnToUp.Content = global::Language.Resources.MgrFavoutiteForm_ToUp;
            btnToDown.Content = global::Language.Resources.MgrFavoutiteForm_ToDown;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        private void LoadData()
        {
            // A new collection on every load discards anything left from an earlier showing.
            _Items = new ObservableCollection<FavouriteItemViewModel>(_Favourites);
            lvwFavouriteList.ItemsSource = _Items;
            _IsEdited = false;
        }

        /// <summary>
        /// Edits the selected favourite in its own dialog.
        /// </summary>
        private void ToEdit()
        {
            FavouriteItemViewModel item = lvwFavouriteList.SelectedItem as FavouriteItemViewModel;
            if (item == null) return;
            AddFavoutiteForm form = new AddFavoutiteForm(item) { Owner = this, LanguageService = LanguageService };
            // ShowDialog returns a nullable bool, so both false and null leave the item as it was.
            if (form.ShowDialog() != true) return;
            // Items.Refresh redraws the rows, because the item's setters raise no PropertyChanged.
            lvwFavouriteList.Items.Refresh();
            _IsEdited = true;
        }

        private void SaveData()
        {
            // When nothing changed, the caller's list is left untouched.
            if (_IsEdited)
            {
                // Clearing and refilling keeps the very list instance the caller holds, now in the
                // edited order.
                _Favourites.Clear();
                foreach (FavouriteItemViewModel item in _Items)
                    _Favourites.Add(item);
            }
            // IsEdited can be true only after this point.
            _IsCancel = false;
            Close();
        }

        private void btnAddFavoutite_Command(object sender, RichCommandButtonEventArgs e)
        {
            AddFavoutiteForm form = new AddFavoutiteForm("") { Owner = this, LanguageService = LanguageService };
            if (form.ShowDialog() != true) return;
            _Items.Add(form.Item);
            _IsEdited = true;
        }

        /// <summary>
        /// A separator is a favourite named "-" with no path.
        /// </summary>
        private void btnAddSeparter_Command(object sender, RichCommandButtonEventArgs e)
        {
            _Items.Add(new FavouriteItemViewModel("-", ""));
            _IsEdited = true;
        }

        private void btnEdit_Command(object sender, RichCommandButtonEventArgs e)
        {
            ToEdit();
        }

        private void btnDelete_Command(object sender, RichCommandButtonEventArgs e)
        {
            if (lvwFavouriteList.SelectedItem == null) return;
            // SelectedItem comes from _Items, so it is always a FavouriteItemViewModel here.
            _Items.Remove((FavouriteItemViewModel)lvwFavouriteList.SelectedItem);
            _IsEdited = true;
        }

        private void btnToUp_Command(object sender, RichCommandButtonEventArgs e)
        {
            Move(-1);
        }

        private void btnToDown_Command(object sender, RichCommandButtonEventArgs e)
        {
            Move(1);
        }

        private void Move(int offset)
        {
            int index = lvwFavouriteList.SelectedIndex;
            // Bounds check: with 3 items, index 2 plus offset 1 gives 3, which is not below 3, so
            // nothing moves. Index 0 with offset -1, or no selection (-1), returns as well.
            if (index < 0 || index + offset < 0 || index + offset >= _Items.Count) return;
            _Items.Move(index, index + offset);
            _IsEdited = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            // Closing here leaves _IsCancel true, so IsEdited stays false and the caller's list
            // keeps its old order and members.
            Close();
        }

        /// <summary>
        /// Data loads each time the form is shown.
        /// </summary>
        private void MgrFavoutiteForm_Shown(object sender, EventArgs e)
        {
            LoadData();
        }

        /// <summary>
        /// 双击编辑列表项方法。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lvwFavouriteList_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            ToEdit();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            SaveData();
        }
    }
}
