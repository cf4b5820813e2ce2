/*
 * InitServer fills m_settings from QueryAllBaseSetting and replaces any earlier list.
 */
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    public partial class SettingsProvider
    {
        public void InitServer()
        {
            m_settings = QueryAllBaseSetting();
        }
        
        private List<BaseSettingInfo> m_settings;
    }
}
