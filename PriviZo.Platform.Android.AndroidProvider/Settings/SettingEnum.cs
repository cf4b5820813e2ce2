namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    /// <summary>
    /// Groups of base settings
    /// </summary>
    public enum BaseSettingType : int
    {
        /// <summary>
        /// Zero means no group. The values 1 to 5 match the region groups in SettingName.
        /// </summary>
        None = 0,
        Display = 1,
        Time = 2,
        Security = 3,
        SoundDisplay = 4,
        MoreSetting = 5
    }

    /// <summary>
    /// Data connection type
    /// </summary>
    public enum ConnectionType : int
    {
        /// <summary>
        /// These values are stored or sent as integers, so renumbering them would change their
        /// meaning.
        /// </summary>
        Default = 0,
        Mms = 1,
        Mail = 2
    }

    /// <summary>
    /// Ringer mode
    /// </summary>
    public enum RingModeType : int
    {
        /// <summary>
        /// These match the ringer-mode codes listed on SettingName.MODE_RINGER, where silent is -1.
        /// Converting a setting value to this enum depends on that mapping.
        /// </summary>
        Silent = -1,
        Ring = 0,
        Vibrate = 1,
        RingAndVibrate = 2
    }

    /// <summary>
    /// Setting type
    /// </summary>
    public enum SettingType : int
    {
        /// <summary>
        /// The numbering starts at 1, so the default value 0 of this enum has no name.
        /// </summary>
        BaseSetting = 1,
        DataConnection = 2,
        Profiles = 3
    }
}
