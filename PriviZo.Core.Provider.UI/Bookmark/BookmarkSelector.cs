/*
 * Lets the user tick bookmarks in a tree. In Import mode the tree is built from the folders and
 * .url files under FavoritesPath; otherwise it is built from the provider's folders and their
 * bookmarks. A BackgroundWorker builds the tree each time the window is shown, and the finished
 * root then replaces the DataContext and the tree's items on the UI thread. SelectedNodes walks
 * that root for checked leaf nodes (NodeType 1). Cancel sets the static BookmarkTreeNode.Stop,
 * which the favourites walk checks between subfolders, and Shown clears it before each load.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Input;
using PriviZo.Core.Framework.Service;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Bookmark;
using System.ComponentModel;
using System.Windows.Interop;
using System.Windows.Markup;

namespace PriviZo.Core.Provider.UI.Bookmark
{
    /// <summary>
    /// BookmarkSelector.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkSelector : WPFUILib.WPFBaseForm, IComponentConnector, IStyleConnector
    {
        /// <summary>
        /// Set only when a load succeeds; until then SelectedNodes returns an empty list.
        /// </summary>
        private BookmarkTreeNode treeViewRoot;

        /// <summary>
        /// Starts out as an empty node rather than null.
        /// </summary>
        private BookmarkTreeNode context = new BookmarkTreeNode();

        /// <summary>
        /// Created once in the constructor and started again on every Shown, so the tree is rebuilt
        /// from scratch each time.
        /// </summary>
        private BackgroundWorker worker;

        #region DependencyProperty

        /// <summary>
        /// ChangeLanguage reads it for the title and worker_DoWork for the tree's source; left
        /// unset, it holds the enum's default value.
        /// </summary>
        private SelectorType _selectorType; 
        public SelectorType SelectorType
        {
            // Write-only; set it before the selector is shown so it takes effect.
            set { _selectorType = value; }
        }

        /// <summary>
        /// Reapplies the selector's strings when the UI language is switched.
        /// </summary>
        void mLanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
        #endregion

        private IBookmarkProvider mBookmarkProvider;
        private LanguageService mLanguageService;

        /// <summary>
        /// Export picks among the phone's bookmarks, Import among the PC's favourites (the .url files
        /// under FavoritesPath); the tree loads when the selector is shown.
        /// </summary>
        public BookmarkSelector(IBookmarkProvider provider, LanguageService languageService)
        {
            InitializeComponent();
            mBookmarkProvider = provider;
            mLanguageService = languageService;
            mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
            // Unsubscribing on close keeps the language service from holding and calling a closed
            // window.
            Closed += (s, e) => mLanguageService.LanguageChanged -= mLanguageService_LanguageChanged;
            // Default source for the Import tree; a caller may replace it before the window is
            // shown.
            FavoritesPath = Environment.GetFolderPath(Environment.SpecialFolder.Favorites);
            // Bindings get a non-null source until the loaded root replaces this empty node.
            DataContext = context;
            worker = new BackgroundWorker();
            worker.DoWork += worker_DoWork;
            worker.RunWorkerCompleted += worker_RunWorkerCompleted;
            Shown += (s, e) =>
            {
                ChangeLanguage();
                // Stop is static and a Cancel in an earlier session leaves it true, which would
                // end LoadFavorites before its first subfolder.
                BookmarkTreeNode.Stop = false;
                worker.RunWorkerAsync();
            };
        }

        public string FavoritesPath { get; set; }

        /// <summary>
        /// The checked bookmarks.
        /// </summary>
        public List<BookmarkTreeNode> SelectedNodes
        {
            get
            {
                List<BookmarkTreeNode> nodes = new List<BookmarkTreeNode>();
                if (treeViewRoot != null)
                    AddChecked(treeViewRoot, nodes);
                return nodes;
            }
        }

        /// <summary>
        /// Depth-first, so nodes come back in tree order; checked folders (NodeType 0) are never
        /// returned, but their children are still visited.
        /// </summary>
        private static void AddChecked(BookmarkTreeNode node, List<BookmarkTreeNode> nodes)
        {
            if (node.NodeType == 1 && node.IsChecked)
                nodes.Add(node);
            node.Nodes.ForEach(child => AddChecked(child, nodes));
        }

        private void ChangeLanguage()
        {
            global::Language.Resources.Culture = mLanguageService.Culture;
            Title = _selectorType == SelectorType.Import ? global::Language.Resources.BookmarkSelector_ImportTitle : global::Language.Resources.BookmarkSelector_ExportTitle;
            lblSelected.Text = global::Language.Resources.BookmarkSelector_Selected;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        /// <summary>
        /// Runs on the worker thread, so it only builds a detached tree and hands it back through
        /// e.Result. The Export tree has two levels: folder nodes and their bookmarks.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            BookmarkTreeNode root = new BookmarkTreeNode();
            if (_selectorType == SelectorType.Import)
                LoadFavorites(root, FavoritesPath);
            else
                foreach (IBookmarkFolder folder in mBookmarkProvider.GetFolders())
                {
                    BookmarkTreeNode folderNode = AddNode(root, new BookmarkTreeNode { Name = folder.Name, Tag = folder });
                    foreach (IBookmark bookmark in folder.Bookmarks)
                        AddNode(folderNode, new BookmarkTreeNode { Name = bookmark.Title, Path = bookmark.Url, Tag = bookmark, NodeType = 1 });
                }
            e.Result = root;
        }

        /// <summary>
        /// Each subfolder is filled fully before the next, then this folder's .url files are added.
        /// Stop is checked only before a subfolder, so a cancelled walk leaves a partial tree.
        /// </summary>
        private static void LoadFavorites(BookmarkTreeNode node, string path)
        {
            foreach (string folder in Directory.GetDirectories(path))
            {
                if (BookmarkTreeNode.Stop)
                    return;
                LoadFavorites(AddNode(node, new BookmarkTreeNode { Name = System.IO.Path.GetFileName(folder), Path = folder }), folder);
            }
            foreach (string file in Directory.GetFiles(path, "*.url"))
                AddNode(node, new BookmarkTreeNode { Name = System.IO.Path.GetFileNameWithoutExtension(file), Path = file, NodeType = 1 });
        }

        /// <summary>
        /// Links child and parent both ways and returns the child so LoadFavorites can recurse into
        /// it.
        /// </summary>
        private static BookmarkTreeNode AddNode(BookmarkTreeNode parent, BookmarkTreeNode node)
        {
            node.Parent = parent;
            parent.Nodes.Add(node);
            return node;
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // On a failure, such as an unreadable favourites folder, the message is shown and the
            // empty node stays bound.
            if (e.Error != null)
            {
                MessageBox.Show(this, e.Error.Message);
                return;
            }
            // Both fields get the same root: treeViewRoot feeds SelectedNodes, and context the
            // bindings.
            treeViewRoot = context = (BookmarkTreeNode)e.Result;
            DataContext = context;
            treeView.ItemsSource = context.Nodes;
        }

        /// <summary>
        /// Clicking a name checks or unchecks it, as its box does.
        /// </summary>
        private void Node_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // The clicked element's DataContext is the node its item template was bound to.
            BookmarkTreeNode node = (BookmarkTreeNode)((FrameworkElement)sender).DataContext;
            node.IsChecked = !node.IsChecked;
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            // Ends a favourites walk that may still be running.
            BookmarkTreeNode.Stop = true;
            DialogResult = false;
        }
    }
}
