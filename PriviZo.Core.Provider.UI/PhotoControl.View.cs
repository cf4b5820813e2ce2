using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The view of PhotoControl, built in code because the control declares its elements itself.
    /// </summary>
    public partial class PhotoControl
    {
        private MenuItem mViewMenuItem;
        private MenuItem mWallpaperMenuItem;
        private MenuItem mExportMenuItem;
        private MenuItem mAddAlbumMenuItem;
        private MenuItem mEditAlbumMenuItem;

        private void InitializeComponent()
        {
            btnAdd = new RichCommandButton { Margin = new Thickness(4) };
            btnAdd.Command += delegate { AddPhotoList(); };
            btnEdit = new Button { Margin = new Thickness(4) };
            btnEdit.Click += delegate { EditPhoto(); };
            btnDelete = new Button { Margin = new Thickness(4) };
            btnDelete.Click += btnDelete_Click;
            btnSetWallpaper = new Button { Margin = new Thickness(4) };
            btnSetWallpaper.Click += delegate { SetWallpaper(); };
            btnExport = new Button { Margin = new Thickness(4) };
            btnExport.Click += delegate { ExportPhotoList(); };
            btnRefresh = new Button { Margin = new Thickness(4) };
            btnRefresh.Click += delegate { ReloadData(); };
            btnSyncToPhone = new Button { Margin = new Thickness(4) };
            SearchTextBox = new TextBox { Width = 160, Margin = new Thickness(4) };
            SearchTextBox.TextChanged += delegate { Filter(); };

            groupTree = new WPFGroupList { Width = 180 };
            groupTree.SelectionChanged += delegate { LoadPhotos(); };
            mAddAlbumMenuItem = new MenuItem();
            mAddAlbumMenuItem.Click += delegate { if (AddBuckect != null) AddBuckect(this, EventArgs.Empty); };
            mEditAlbumMenuItem = new MenuItem();
            mEditAlbumMenuItem.Click += delegate { if (EditBuckect != null) EditBuckect(this, new BucketEditEventArgs()); };
            groupTree.ContextMenu = new ContextMenu();
            groupTree.ContextMenu.Items.Add(mAddAlbumMenuItem);
            groupTree.ContextMenu.Items.Add(mEditAlbumMenuItem);
            groupTree.ContextMenu.Opened += delegate { mEditAlbumMenuItem.IsEnabled = !suspendEditBuckect && groupTree.SelectedItem != null; };

            imageListView = new ImageListView();
            imageListView.ListView.MouseDoubleClick += imageListView_MouseDoubleClick;
            FrameworkElementFactory panel = new FrameworkElementFactory(typeof(WrapPanel));
            panel.SetValue(FrameworkElement.WidthProperty, new Binding("ActualWidth") { Source = imageListView });
            imageListView.ListView.ItemsPanel = new ItemsPanelTemplate(panel);

            mViewMenuItem = new MenuItem();
            mViewMenuItem.Click += btnView_Click;
            _ModOperateItem = new OperateItem();
            _ModOperateItem.Click += delegate { EditPhoto(); };
            _DelOperateItem = new OperateItem();
            _DelOperateItem.Click += btnDelete_Click;
            mWallpaperMenuItem = new MenuItem();
            mWallpaperMenuItem.Click += delegate { SetWallpaper(); };
            mExportMenuItem = new MenuItem();
            mExportMenuItem.Click += delegate { ExportPhotoList(); };
            mMoveMenuItem = new MenuItem();
            mImageListRightMenu = new ContextMenu();
            foreach (MenuItem item in new MenuItem[] { mViewMenuItem, _ModOperateItem, _DelOperateItem, mWallpaperMenuItem, mExportMenuItem, mMoveMenuItem })
                mImageListRightMenu.Items.Add(item);
            mImageListRightMenu.Opened += ImageListRightMenu_Opened;
            imageListView.ListView.ContextMenu = mImageListRightMenu;

            StackPanel toolBar = new StackPanel { Orientation = Orientation.Horizontal };
            foreach (FrameworkElement element in new FrameworkElement[] { btnAdd, btnEdit, btnDelete, btnSetWallpaper, btnExport, btnRefresh, btnSyncToPhone, SearchTextBox })
                toolBar.Children.Add(element);
            DockPanel.SetDock(toolBar, Dock.Top);
            DockPanel.SetDock(groupTree, Dock.Left);
            DockPanel root = new DockPanel();
            root.Children.Add(toolBar);
            root.Children.Add(groupTree);
            root.Children.Add(imageListView);
            Content = root;
        }

        private void SetInterface()
        {
            global::Language.Resources.Culture = mLanguageService.Culture;
            btnAdd.Content = global::Language.Resources.Photo_Add;
            btnEdit.Content = _ModOperateItem.Header = global::Language.Resources.ToolBar_Edit;
            btnDelete.Content = _DelOperateItem.Header = global::Language.Resources.ToolBar_Delete;
            btnSetWallpaper.Content = mWallpaperMenuItem.Header = global::Language.Resources.Photo_SetWallpaper;
            btnExport.Content = mExportMenuItem.Header = global::Language.Resources.ToolBar_Export;
            btnRefresh.Content = global::Language.Resources.ToolBar_Refresh;
            btnSyncToPhone.Content = global::Language.Resources.ToolBar_Sync;
            mViewMenuItem.Header = global::Language.Resources.Photo_View;
            mMoveMenuItem.Header = global::Language.Resources.Photo_Move;
            mAddAlbumMenuItem.Header = global::Language.Resources.Photo_AddAlbum;
            mEditAlbumMenuItem.Header = global::Language.Resources.Photo_EditAlbum;
        }
    }
}
