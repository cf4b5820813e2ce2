/*
 * A favourite-folder row for a list, with a display name, a path and an Id. The Id is a fresh GUID
 * string made at construction, so two items with the same name and path still have different Ids.
 */
using System;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI.FileManager.ViewModel
{
    /// <summary>
    /// ListView展示的Item类型
    /// </summary>
    [Serializable]
    public class FavouriteItemViewModel : INotifyPropertyChanged
    {
         /// <summary>
        /// 文件夹Id
        /// </summary>
        private readonly string _Id;

        public FavouriteItemViewModel(string displayName, string path)
        {
            // Set once here and read-only afterwards; it is the only value that tells otherwise
            // equal items apart.
            _Id = Guid.NewGuid().ToString();
            DisplayName = displayName;
            Path = path;
        }

        /// <summary>
        /// 文件夹名称
        /// </summary>
        public string DisplayName { get; set; }
        /// <summary>
        /// 文件夹Id
        /// </summary>
        public string Id
        {
            get { return _Id; }
        }

        /// <summary>
        /// 文件夹路径
        /// </summary>
        public string Path { get; set; }
       

        #region INotifyPropertyChanged 成员

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion
    }
}
