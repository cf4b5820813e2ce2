/*
 * Shows the phone's bookmark folders in a tree and their bookmarks in a list, and runs every phone
 * access (load, edit, delete, sync) on one BackgroundWorker. Each operation goes through Run,
 * which records the command, sets isRunning and shows the progress bar. worker_DoWork calls the
 * IBookmarkProvider for that command. worker_RunWorkerCompleted either rebuilds the tree from the
 * loaded folders or, after any other command, starts a new Load so the view matches the phone.
 * Initialize must be called before any command, since it supplies the provider and the language
 * service.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Bookmark;
using System.Windows.Input;

using WPFUILib;
using System.ComponentModel;
using System.Windows.Interop;
using PriviZo.Core.Provider.Organizer;
using System.Windows.Markup;


namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Bookmark.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkControl : UserControl, IComponentConnector
    {
        /// <summary>
        /// SyncButton可见性
        /// </summary>
        public Visibility SyncButtonVisible
        {
            // The host uses this to show or hide the sync button; it reads and writes the button's
            // own Visibility.
            get { return btnSynToPhone.Visibility; }
            set { btnSynToPhone.Visibility = value; }
        }

        #region fields

        private BackgroundWorker backgroundWorker;

        #endregion fields

        /// <summary>
        /// Context menu items pass a string ("Edit", "Rename" or "Delete") as the parameter, and
        /// MenuItem_Execute dispatches on it.
        /// </summary>
        private ICommand _menuItemCommand;
        public ICommand MenuItemCommand { get { return _menuItemCommand; } }

        #region ctor

        public BookmarkControl()
        {
            InitializeComponent();

            _menuItemCommand = new MenuItemCommand(MenuItem_Execute);
            // With the control as its own DataContext, XAML bindings to MenuItemCommand resolve
            // against this instance.
            this.DataContext = this;

            backgroundWorker = new BackgroundWorker();
            backgroundWorker.WorkerSupportsCancellation = true;
            // This must be true, because worker_DoWork calls ReportProgress, which throws
            // InvalidOperationException on a worker that does not report progress.
            backgroundWorker.WorkerReportsProgress = true;

            backgroundWorker.DoWork += new DoWorkEventHandler(worker_DoWork);
            backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            backgroundWorker.ProgressChanged += new ProgressChangedEventHandler(worker_ProgressChanged);
           
            // A double-click anywhere on the list edits the selected bookmark, the same as the
            // toolbar Edit button.
            lstBookmark.AddHandler(ListView.MouseDoubleClickEvent
                        , new MouseButtonEventHandler(lstBookmark_MouseDoubleClick)
                        );

            // The preview (tunnelling) event lets the folder under the mouse be selected before
            // the tree handles the press, for right clicks as well.
            treeView_Folder.AddHandler(TreeView.PreviewMouseDownEvent,
                        new MouseButtonEventHandler(treeView_Folder_PreviewMouseDown)
                        );

           
        }

        #endregion ctor

        /// <summary>
        /// Set by Run and cleared on completion, both on the UI thread. Edit, delete and sync check
        /// it so that a second RunWorkerAsync is not started on a busy worker.
        /// </summary>
        private bool isRunning;
        /// <summary>
        /// current and totalCount are the progress counters of a Delete or Sync run. Run resets
        /// them and worker_DoWork advances them.
        /// </summary>
        private int current = 0;
        private int totalCount = 0;
        private WPFUILib.WPFGroupSelectedChangedEventArgs eArgs = null;
        private BookmarkUserState currentItem = null;
        /// <summary>
        /// The command of the running or last run. The completion handler reads it to choose
        /// between showing loaded folders and loading again.
        /// </summary>
        private string currentCommand = string.Empty;
 
        private IApplication mApplication;
        private IBookmarkProvider mBookmarkProvider;
        private LanguageService mLanguageService;
        /// <summary>
        /// The folders from the last Load. The root node lists all their bookmarks, and Sync sends
        /// this same list.
        /// </summary>
        private List<IBookmarkFolder> _folders = new List<IBookmarkFolder>();

        /// <summary>
        /// Takes the phone's bookmarks and the language from the framework, then loads the folders.
        /// </summary>
        public void Initialize(IApplication application)
        {
            mApplication = application;
            mBookmarkProvider = mApplication.GetProvider<IBookmarkProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            // The handler is attached before the first ChangeLanguage, so later changes of culture
            // relabel the control.
            mLanguageService.LanguageChanged += BookmarkControl_LanguageChanged;
            ChangeLanguage();
            LoadData();
        }

        private void ChangeLanguage()
        {
            // Setting Resources.Culture makes the following resource lookups return text in the
            // service's culture.
            global::Language.Resources.Culture = mLanguageService.Culture;
            btnEdit.Content = menuEdit.Header = global::Language.Resources.ToolBar_Edit;
            btnDelete.Content = menuDelete.Header = global::Language.Resources.ToolBar_Delete;
            btnSynToPhone.Content = global::Language.Resources.Bookmark_Sync;
            menuRename.Header = global::Language.Resources.Bookmark_Rename;
            colTitle.Header = global::Language.Resources.Bookmark_Title;
            colUrl.Header = global::Language.Resources.Bookmark_Url;
            // Only the root node carries a localized header, since folder nodes show folder names.
            // Before the first Load completes the tree is empty and there is nothing to relabel.
            if (treeView_Folder.Items.Count > 0)
                ((TreeViewItem)treeView_Folder.Items[0]).Header = global::Language.Resources.Bookmark_All;
        }

        private void LoadData()
        {
            Run(new BookmarkUserState { Command = "Load" });
        }

        private void Run(BookmarkUserState state)
        {
            currentCommand = state.Command;
            // Callers check isRunning before calling Run, because RunWorkerAsync throws when the
            // worker is still busy.
            isRunning = true;
            // Both counters start at zero so each run's percentage begins from nothing.
            current = totalCount = 0;
            progressBar.Value = 0;
            progressBar.Visibility = Visibility.Visible;
            backgroundWorker.RunWorkerAsync(state);
        }

        private void MenuItem_Execute(object parameter)
        {
            // The parameter is the string given by the menu item; any other string does nothing.
            switch ((string)parameter)
            {
                case "Edit": EditBookmark(false); break;
                case "Rename": EditBookmark(true); break;
                case "Delete": DeleteBookmark(); break;
            }
        }

        private IBookmarkFolder SelectedFolder
        {
            get
            {
                TreeViewItem item = treeView_Folder.SelectedItem as TreeViewItem;
                // The root node has no Tag, so with the root selected this returns null and a
                // folder rename does nothing.
                return item == null ? null : item.Tag as IBookmarkFolder;
            }
        }

        /// <summary>
        /// Edits the selected bookmark, or with isFolder the selected folder, in its form; the change
        /// goes to the phone in the background.
        /// </summary>
        private void EditBookmark(bool isFolder)
        {
            if (isRunning)
                return;
            BookmarkUserState state = new BookmarkUserState { Command = "Edit", Flag = isFolder };
            if (isFolder)
            {
                IBookmarkFolder folder = SelectedFolder;
                if (folder == null)
                    return;
                BookmarkFolderOperateForm form = new BookmarkFolderOperateForm(mLanguageService) { Owner = Window.GetWindow(this), CategoryTitle = folder.Name };
                if (form.ShowDialog() != true)
                    return;
                // The new name is written into the folder object before the run, so the list
                // already shows it while UpdateFolder runs; the reload afterwards replaces the
                // object with the phone's copy.
                folder.Name = form.CategoryTitle;
                state.Tag = folder;
            }
            else
            {
                IBookmark bookmark = lstBookmark.SelectedItem as IBookmark;
                if (bookmark == null)
                    return;
                BookmarkOperateForm form = new BookmarkOperateForm(mLanguageService) { Owner = Window.GetWindow(this), BookmarkTitle = bookmark.Title, BookmarkUrl = bookmark.Url, InfoChangeConfirm = true };
                if (form.ShowDialog() != true)
                    return;
                // The bookmark object is changed in place before the background update, just as
                // for folders.
                bookmark.Title = form.BookmarkTitle;
                bookmark.Url = form.BookmarkUrl;
                state.Tag = bookmark;
            }
            Run(state);
        }

        private void DeleteBookmark()
        {
            if (isRunning || lstBookmark.SelectedItems.Count == 0)
                return;
            // One confirmation covers all selected bookmarks.
            if (MessageBox.Show(global::Language.Resources.Bookmark_DeleteConfirm, string.Empty, MessageBoxButton.YesNo) != MessageBoxResult.Yes)
                return;
            // The selection is copied into a list on the UI thread, so the worker reads only this
            // copy and never the ListView.
            Run(new BookmarkUserState { Command = "Delete", Tag = lstBookmark.SelectedItems.Cast<IBookmark>().ToList() });
        }

        /// <summary>
        /// Writes every folder to the phone.
        /// </summary>
        private void Sync()
        {
            if (!isRunning)
                Run(new BookmarkUserState { Command = "Sync", Tag = _folders });
        }

        /// <summary>
        /// This runs on a worker thread, so it uses only the provider and the state object and
        /// touches no control.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            BookmarkUserState state = (BookmarkUserState)e.Argument;
            switch (state.Command)
            {
                case "Load":
                    // The completion handler casts this result to List<IBookmarkFolder>.
                    e.Result = mBookmarkProvider.GetFolders();
                    break;
                case "Edit":
                    if (state.Flag)
                        mBookmarkProvider.UpdateFolder((IBookmarkFolder)state.Tag);
                    else
                        mBookmarkProvider.UpdateBookmark((IBookmark)state.Tag);
                    break;
                // Both Delete and Sync land in this branch; each item picks its call by type,
                // IBookmark for delete and IBookmarkFolder for sync.
                default:
                    // Delete (bookmarks) or Sync (folders), one item at a time.
                    System.Collections.IList items = (System.Collections.IList)state.Tag;
                    // An empty list skips the loop, so there is no division by zero.
                    totalCount = items.Count;
                    foreach (object item in items)
                    {
                        if (item is IBookmark)
                            mBookmarkProvider.DeleteBookmark((IBookmark)item);
                        else
                            mBookmarkProvider.SyncToPhone((IBookmarkFolder)item);
                        // current is increased before the multiplication. For three items this
                        // reports 1*100/3 = 33, then 66, then 100.
                        backgroundWorker.ReportProgress(++current * 100 / totalCount);
                    }
                    break;
            }
        }

        private void worker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // ProgressChanged is raised on the UI thread, so the progress bar can be set directly.
            progressBar.Value = e.ProgressPercentage;
        }

        /// <summary>
        /// Loaded folders are shown; after a change the folders are loaded again from the phone.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The flag is cleared before the error check, so a failed run does not block later
            // ones.
            isRunning = false;
            progressBar.Visibility = Visibility.Collapsed;
            if (e.Error != null)
            {
                // After an error nothing is reloaded, so an in-memory edit made before the run
                // stays on screen until the next Load.
                MessageBox.Show(e.Error.Message);
                return;
            }
            if (currentCommand != "Load")
            {
                // The reload sets currentCommand to "Load", so its own completion takes the
                // display path below.
                LoadData();
                return;
            }
            _folders = (List<IBookmarkFolder>)e.Result;
            treeView_Folder.Items.Clear();
            // The root has no Tag, which is what ShowBookmarks and SelectedFolder treat as "all
            // folders".
            TreeViewItem root = new TreeViewItem { Header = global::Language.Resources.Bookmark_All, IsExpanded = true };
            foreach (IBookmarkFolder folder in _folders)
                root.Items.Add(new TreeViewItem { Header = folder.Name, Tag = folder });
            treeView_Folder.Items.Add(root);
            // The root is selected so the tree's selection matches the all-bookmarks list shown
            // next.
            root.IsSelected = true;
            ShowBookmarks(null);
        }

        /// <summary>
        /// The folder's bookmarks, or with no folder (the root) every bookmark.
        /// </summary>
        private void ShowBookmarks(IBookmarkFolder folder)
        {
            // The root view builds a new flat list in folder order on each call; a folder view
            // shows that folder's own collection.
            lstBookmark.ItemsSource = folder != null ? folder.Bookmarks : _folders.SelectMany(f => f.Bookmarks).ToList();
        }

        private void lstBookmark_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            EditBookmark(false);
        }

        /// <summary>
        /// Any button (the right one too, before its menu opens) selects the folder under the mouse.
        /// </summary>
        private void treeView_Folder_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            // The search walks up from the element clicked; a click on empty tree space finds no
            // item and changes nothing.
            TreeViewItem item = UIHelper.FindAnchestor<TreeViewItem>(e.OriginalSource as DependencyObject);
            if (item == null)
                return;
            item.IsSelected = true;
            // A root click gives a null Tag and so shows every bookmark.
            ShowBookmarks(item.Tag as IBookmarkFolder);
        }

        private void btnEdit_Command(object sender, RichCommandButtonEventArgs e)
        {
            // The toolbar Edit button does the same as a double-click, editing the selected
            // bookmark and not a folder.
            EditBookmark(false);
        }

        private void btnDelete_Command(object sender, RichCommandButtonEventArgs e)
        {
            DeleteBookmark();
        }
       
        private void btnSynToPhone_Command(object sender, RichCommandButtonEventArgs e)
        {
            Sync();
        }
        /// <summary>
        /// 切换语言
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BookmarkControl_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
    }
}
