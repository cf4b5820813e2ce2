/*
 * Constant names of device properties to query; the ro.* and gsm.* names follow Android system
 * property keys.
 */
using System;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public class PropertyKeys
    {
        // general version information
        public const string RO_BUILD_VERSION_RELEASE = "ro.build.version.release";
        public const string APPS_SETTING_PLATFORMVERSION = "apps.setting.platformversion";
        public const string RO_PRODUCT_BRAND = "ro.product.brand";
        public const string RO_BUILD_TEAM = "ro.build.team";
        public const string RO_PRODUCT_MODEL = "ro.product.model";
        /// <summary>
        /// Baseband is the radio firmware version the device reports.
        /// </summary>
        public const string GSM_VERSION_BASEBAND = "gsm.version.baseband";

        public const string RO_BUILD_DESCRIPTION = "ro.build.description";// Distribution Version, release version information, pack release version information
        public const string RO_PRODUCT_VERSION = "ro.product.version";//StCode Version
        public const string APPS_SETTING_PRODUCT_RELEASE = "apps.setting.product.release";
        
        
        // Device
        public const string APPS_SETTING_PRODUCT_MODEL = "apps.setting.btdevice";
    }
}
