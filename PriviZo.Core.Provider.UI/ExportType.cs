using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 导入/导出文件格式类型[flag属性的特性的枚举]
    /// </summary>
    [Flags]  
    public enum ExportType
    {        
        /// <summary>
        /// Each format owns one bit, so formats combine, e.g. Txt | Csv is 17 and Outlook | Data is
        /// 288. Any new format needs the next unused bit, 1 &lt;&lt; 9, or it will overlap an
        /// existing one. None is zero, so a test with &amp; against None is always false.
        /// </summary>
        None       = 0,
        /// <summary>
        /// *.txt
        /// </summary>
        Txt        = 1 << 0,
        /// <summary>
        /// *.xls
        /// </summary>
        Excel      = 1 << 1,
        /// <summary>
        /// *.xml
        /// </summary>
        Xml        = 1 << 2,
        /// <summary>
        /// *.vcf
        /// </summary>
        VCard      = 1 << 3,
        /// <summary>
        /// *.csv
        /// </summary>
        Csv        = 1 << 4,
        /// <summary>
        /// outlook
        /// </summary>
        Outlook    = 1 << 5,
        /// <summary>
        /// Apple iPhone
        /// </summary>
        iContact   = 1 << 6,
        /// <summary>
        /// andriod系统的telephonyProvider.sms文件
        /// </summary>
        Sqlite     = 1 << 7,
        /// <summary>
        /// 备份
        /// </summary>
        Data       = 1 << 8
    }
}
