/*
 * A tree node for one folder on the phone, used by the device folder browser. LoadChildren lists
 * FolderPath through the IDeviceFileProvider and adds a child node only for entries that are
 * folders, so files never appear in the tree. Each child gets this node as parent and the same
 * provider.
 */
using PriviZo.Core.Device.File;

namespace PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel
{
    public class FolderItemViewModel : TreeViewItemViewModel
    {
        #region Fields

        /// <summary>
        /// 文件名
        /// </summary>
        const string NewFileName = "New Folder";

        /// <summary>
        /// 文件夹名
        /// </summary>
        public string FolderName { get; }

        /// <summary>
        /// 文件夹路径
        /// </summary>
        public string FolderPath { get; }

        /// <summary>
        /// One provider is shared by every node of a tree, handed down from the root to each child.
        /// </summary>
        readonly IDeviceFileProvider _provider;

        #endregion

        /// <summary>
        /// A folder's subfolders load from the phone when it is first expanded.
        /// </summary>
        public FolderItemViewModel(TreeViewItemViewModel parent, string folderPath, string folderName, IDeviceFileProvider provider)
            : base(parent, true)
        {
            FolderPath = folderPath;
            FolderName = folderName;
            _provider = provider;
        }

        protected override void LoadChildren()
        {
            // Children keep the order in which the provider returns the entries.
            foreach (DeviceFileInfo file in _provider.GetFiles(FolderPath))
            {
                if (file.IsFolder)
                    Children.Add(new FolderItemViewModel(this, file.Path, file.Name, _provider));
            }
        }

        #region 重命名 Rename
        public override void Rename()
        {
           
        }
        #endregion 重命名 Rename
    }
}
