using System;
using System.Collections.ObjectModel;
using System.ComponentModel;

using System.Windows;
using System.Windows.Media;
using System.Windows.Threading;
using WPFUILib;
using PriviZo.Core.Device.File;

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
        /// <summary>
        /// Default name given to a newly created folder.
        /// </summary>
        private  const string NewFolderName = "新建文件夹";
        /// <summary>
        /// One shared placeholder instance marks a node whose children are not loaded yet.
        /// HasDummyChild compares against it by reference.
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
        /// The collection is readonly, so Children always returns the same instance and bindings to
        /// it stay valid. Only its contents change.
        /// </summary>
        private readonly ObservableCollection<FileItemViewModel> _Children = new ObservableCollection<FileItemViewModel>();

        [NonSerialized]
        private readonly IDeviceFileProvider _Provider;

        #endregion
        public FileItemViewModel() { }

        /// <summary>
        /// A node for a file or folder of the phone; a folder's children load on LoadChildren.
        /// </summary>
        public FileItemViewModel(FileItemViewModel parent, DeviceFileInfo file, IDeviceFileProvider provider)
        {
            _Dispatcher = Dispatcher.CurrentDispatcher;
            _Parent = parent;
            _Provider = provider;
            FileName = file.Name;
            FilePath = file.Path;
            _DisplayName = file.Name;
            _IsLazyLoadChildren = file.IsFolder;
            _FileType = file.IsFolder ? global::Language.Resources.FileItem_Folder : System.IO.Path.GetExtension(file.Name).TrimStart('.').ToUpper();
            _FileSize = file.IsFolder ? "" : FormatSize(file.Length);
            _LastWriteTime = file.LastWriteTime.ToString("yyyy-MM-dd HH:mm");
            if (_IsLazyLoadChildren)
                _Children.Add(DummyChild);
        }

        /// <summary>
        /// Replaces the placeholder by the folder's entries; a loaded folder is left as it is.
        /// </summary>
        public void LoadChildren()
        {
            if (!HasDummyChild) return;
            _Children.Clear();
            foreach (DeviceFileInfo file in _Provider.GetFiles(FilePath))
                _Children.Add(new FileItemViewModel(this, file, _Provider));
        }

        private static string FormatSize(long length)
        {
            if (length < 1024) return length + " B";
            if (length < 1024 * 1024) return (length / 1024.0).ToString("0.#") + " KB";
            return (length / (1024.0 * 1024)).ToString("0.#") + " MB";
        }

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
            // True only when the placeholder is the one and only child. An empty list, or any real
            // child, gives false.
            get { return this.Children.Count == 1 && this.Children[0] == DummyChild; }
        }
        public String DisplayName
        {
            get { return _DisplayName; }
            set { _DisplayName = value; }
        }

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
