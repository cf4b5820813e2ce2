/*
 * The data context of the device folder browser. It wraps a single root FolderItemViewModel,
 * created with no parent and already expanded, in a one-element read-only collection exposed as
 * FirstGeneration.
 */
using System.Collections.ObjectModel;
using PriviZo.Core.Device.File;

namespace PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel
{
    /// <summary>
    /// 中间件类。
    /// 用于存储目录树数据。
    /// </summary>
    class  RootViewModel
    {
        #region Fields

        /// <summary>
        /// Read-only and fixed at construction, so the top level always holds exactly the one root
        /// node.
        /// </summary>
        readonly ReadOnlyCollection<FolderItemViewModel> _firstGeneration;
        readonly FolderItemViewModel _rootViewModel;
        
        #endregion 字段

        /// <summary>
        /// One root folder, opened at its first level.
        /// </summary>
        public RootViewModel(string rootPath, string rootName, IDeviceFileProvider provider)
        {
            // A null parent marks this node as the top of the tree.
            _rootViewModel = new FolderItemViewModel(null, rootPath, rootName, provider);
            _rootViewModel.IsExpanded = true;
            _firstGeneration = new ReadOnlyCollection<FolderItemViewModel>(new FolderItemViewModel[] { _rootViewModel });
        }

        #region 属性 Properties

        public ReadOnlyCollection<FolderItemViewModel> FirstGeneration { get { return _firstGeneration; } }

        #endregion 属性
    }
}
