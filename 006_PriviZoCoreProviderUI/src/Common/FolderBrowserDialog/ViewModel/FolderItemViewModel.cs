using Utility.Extensions;

namespace PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel
{
    /// <summary>
    /// Tree node for one device folder.
    /// </summary>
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

        #endregion

        #region 重命名 Rename
        /// <summary>
        /// Overridden with an empty body, so Rename on a folder node does nothing.
        /// </summary>
        public override void Rename()
        {
           
        }
        #endregion 重命名 Rename
    }
}
