namespace PriviZo.Core.Provider.UI
{
    public class SMSExportParameter
    {
        /// <summary>
        /// Set through the write-only FileName property.
        /// </summary>
        private string mFileName;
        /// <summary>
        /// 导出文件名
        /// </summary>
        public string FileName
        {
            set { mFileName = value; }
        }
    }
}
