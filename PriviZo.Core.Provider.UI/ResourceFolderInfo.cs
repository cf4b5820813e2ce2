/*
 * A node in the resource folder tree, holding a name, a type and a list of subfolders. The list is
 * created on the first read of SubFolders, so callers can add children without creating it.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Core.Provider.UI
{
    public class ResourceFolderInfo
    {
        /// <summary>
        /// Public and writable; setting it to null makes the next SubFolders read create a new
        /// empty list.
        /// </summary>
        public List<ResourceFolderInfo> _subFolders;
        #region Members

        private string mName;
        /// <summary>
        /// 文件夹名称
        /// </summary>
        public string FolderName
        {
            get { return mName; }
            set { mName = value; }
        }

        private ResourceFolderType mType;
        /// <summary>
        /// 文件夹类型
        /// </summary>
        public ResourceFolderType Type
        {
            get { return mType; }
            set { mType = value; }
        }

        #endregion


        /// <summary>
        /// 子文件夹
        /// </summary>
        public List<ResourceFolderInfo> SubFolders
        {
            get
            {
                if (_subFolders == null)
                {
                    _subFolders = new List<ResourceFolderInfo>();
                }
                return _subFolders;
            }
        }
    }
}
