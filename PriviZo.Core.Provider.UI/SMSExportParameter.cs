/*
 * Holds the file name for an SMS export.
 */
namespace PriviZo.Core.Provider.UI
{
    public class SMSExportParameter
    {
        private string mFileName;
        /// <summary>
        /// 导出文件名
        /// </summary>
        public string FileName
        {
            get { return mFileName; }
            set { mFileName = value; }
        }
    }
}
