/*
 * Setting keys and settings-page kinds. frmSetting relies on the SettingName declaration order,
 * grouped by page, and on the SettingType numbers.
 */
using System.Windows.Forms;

namespace MobileDeviceHelper
{
    public enum SettingName
    {
        AutoStart,
        SMSNotify,
        NotifyMode,
        ExitType,

        AutoDownload,
        ThemePath,
        SoftwarePath,
        WallpaperPath,
        RingtonePath,
        MediaPath,
        EbookPath,
        OtherPath,

        UpdateType,
        UpdateDate,
        UpdateTime,
        RecommendUpdate,
        OptionalUpdate,
    }

    enum SettingType
    {
        /// <summary>
        /// None is 0, so BaseSetting is 1, which matches the tree-item position plus one used by
        /// frmSetting.
        /// </summary>
        None = 0,
        BaseSetting,
        DownloadSetting,
        AutoUpdate,
        BackupSetting,
    }
}
