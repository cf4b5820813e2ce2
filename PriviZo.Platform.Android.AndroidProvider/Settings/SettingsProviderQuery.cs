/*
 * Reads phone settings over a SETTING channel. QueryAllBaseSetting queries each table in TABLES in
 * turn and joins their rows into one list. GetValue looks a name up in m_settings.
 */
using System.Collections.Generic;
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    public partial class SettingsProvider
    {
        /// <summary>
        /// SettingName 的键分属手机的 system 和 secure 两张设置表
        /// </summary>
        private static readonly string[] TABLES = { "system", "secure" };

        private IAndroidChannelManager m_manager;

        public SettingsProvider(IAndroidChannelManager manager)
        {
            m_manager = manager;
        }

        public List<BaseSettingInfo> QueryAllBaseSetting()
        {
            IAndroidChannel channel = m_manager.CreateChannel(BusinessType.SETTING);
            List<BaseSettingInfo> settings = new List<BaseSettingInfo>();
            // System rows come first, so a name present in both tables appears twice, system
            // first.
            foreach (string table in TABLES)
                settings.AddRange(channel.QueryEntities<StreamDataList<BaseSettingInfo>>(table, BaseSettingInfo.COLUMNS, null, null));
            return settings;
        }

        /// <summary>
        /// InitServer 读到的设置值（键见 SettingName），没有该项时为 null
        /// </summary>
        public string GetValue(string name)
        {
            // Find returns the first row with this exact, case-sensitive name.
            BaseSettingInfo setting = m_settings.Find(s => s.Name == name);
            return setting == null ? null : setting.Value;
        }
    }
}
