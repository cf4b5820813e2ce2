using System.Security.AccessControl;
using System.Security.Principal;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 路径配置
    /// </summary>
    public static class CommonPath
    {
        /// <summary>
        /// Root目录
        /// </summary>
        private static string mRoot;

        /// <summary>
        /// 语言Key文件夹名
        /// </summary>
        private static string mLangFolder;

        #region Properties

        /// <summary>
        /// 获取QuickRun1.5文档根目录 eg:c:\qr\
        /// </summary>
        public static string Root
        {
            // Returns null until something in this class assigns the root, because no default is
            // set.
            get { return mRoot; }
        }

        /// <summary>
        /// ConfigItem key名称文件夹
        /// </summary>
        public static string LanguageFolder
        {
            // Like Root, this is null until assigned; callers that combine paths should expect
            // that.
            get { return mLangFolder; }
        }

        #endregion Properties
    }
}
