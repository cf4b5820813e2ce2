/*
 * A node for a file or folder in a tree or list: its name, path, icon, size, type and last write
 * time, a parent and an observable collection of children. HasDummyChild marks a node whose only
 * child is a shared placeholder, so its children have not been loaded yet.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;

using System.Windows;
using System.Windows.Media;
using System.Windows.Threading;
using WPFUILib;

namespace PriviZo.Core.Provider.UI.FileManager.ViewModel
{
    /// <summary>  
    /// FileItemViewModel一个虚拟节点，包括文件名，文件绝对路径，父节  
    /// 点，子节点集合，可实现修改目录或文件名功能。  
    /// </summary>  
    [Serializable]
    public class FileItemViewModel : INotifyPropertyChanged
    {
        #region 字段
        private  const string NewFolderName = "新建文件夹";
        /// <summary>
        /// One static placeholder shared by every node. HasDummyChild compares against it by
        /// reference.
        /// </summary>
        private readonly static FileItemViewModel DummyChild = new FileItemViewModel();
        private readonly Dispatcher _Dispatcher;
        private FileItemViewModel _Parent;

        private ImageSource _IconType;
        private String _DisplayName;
        private string _FileSize;
        private string _FileType;
        private string _LastWriteTime;
        private bool _IsLazyLoadChildren;
        /// <summary>
        /// The collection itself never changes; only its contents are added or removed, and bound
        /// views are notified of those changes.
        /// </summary>
        private readonly ObservableCollection<FileItemViewModel> _Children = new ObservableCollection<FileItemViewModel>();

        #endregion
        public FileItemViewModel() { }

        #region 属性

        public FileItemViewModel Parent
        {
            set { _Parent = value; }
        }
        public ObservableCollection<FileItemViewModel> Children
        {
            get { return _Children; }
        }
        public bool IsLazyLoadChildren
        {
            get
            {
                return _IsLazyLoadChildren;
            }
        }
        public bool HasDummyChild
        {
            // True only when the placeholder is the sole child. A node with no children, or with
            // real ones, gives false.
            get { return this.Children.Count == 1 && this.Children[0] == DummyChild; }
        }
        public String DisplayName
        {
            set { _DisplayName = value; }
        }

        /// <summary>
        /// FileName and FilePath are the only values here with both a getter and a setter.
        /// </summary>
        public String FileName { get; set; }
        public String FilePath { get; set; }
        public ImageSource IconType
        {
            get { return _IconType; }
        }

        public string FileSize
        {
            get { return _FileSize; }
        }

        public string FileType
        {
            get { return _FileType; }
        }

        public string LastWriteTime
        {
            get { return _LastWriteTime; }
        }

        #endregion

        #region INotifyPropertyChanged 成员

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion
    }
}
