namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    /// <summary>
    /// install process
    /// </summary>
    public enum InstallProgressEnum : int
    {
        /// <summary>
        /// This is the only value below -1. Negative values are failure or special states, 0 means
        /// still installing, and positive values are outcomes.
        /// </summary>
        InstallAddDownCenterApk=-2,

        /// <summary>
        /// Indicates the APK file install is fail (unknow).
        /// </summary>
        InstallFail = -1,
        /// <summary>
        /// The application is installing.
        /// </summary>
        Installing = 0,
        /// <summary>
        /// Indicates the APK file successfully installed.
        /// </summary>
        InstallSucessNoRestart = 1,
        /// <summary>
        /// Indicates the APK file successfully installed, but need reboot.
        /// </summary>
        InstallSucessRestart = 2,
        /// <summary>
        /// Indicates the APK file successfully installed, but need refresh.
        /// </summary>
        InstallSucessRefresh = 3,
        /// <summary>
        /// Download the APK file fail.
        /// </summary>
        UpLoadAPKFail = 4,
        /// <summary>
        /// Insufficient storage.
        /// </summary>
        Insufficient_storage = 5,
        /// <summary>
        /// Indicates the loacl APK file is no exist.
        /// </summary>
        LoaclAPKFileNoExist = 6,
        /// <summary>
        /// Indicates the NO_CERTIFICATES error.
        /// </summary>
        NoCertificates = 7,
        /// <summary>
        /// Indicates the ALREADY_EXISTS error.
        /// </summary>
        Already_Exists = 8,
        /// <summary>
        /// Indicates the INSTALL_FAILED_UPDATE_INCOMPATIBLE error.
        /// </summary>
        Update_Incompatible = 9,
        /// <summary>
        /// The codes 10 to 13 extend the result list. Existing values must keep their numbers,
        /// because results are compared as integers.
        /// </summary>
        Already_Exists_NoInstall = 10,
        Older_SDK = 11,
        ReInstall = 12,
        Already_ExistsMessage = 13
    }

}
