namespace PriviZo.Platform.Android.AndroidProvider
{
	/// <summary>
	/// SMS items type
	/// </summary>
	public enum SmsType : int
	{
		/// <summary>
		/// The receive box
		/// </summary>
		Receive  =1,
		/// <summary>
		/// The send box
		/// </summary>
		Sended  = 2,
		/// <summary>
		/// The draft box
		/// </summary>
		Draft = 3,
		/// <summary>
		/// The fail box
		/// </summary>
		SendError = 6
	}

    /// <summary>
    /// This enum is internal. The integer values act as action codes, and 2, 6 and 7 are
    /// unassigned.
    /// </summary>
    enum ActionType : int
    {
        /// <summary>
        /// 发送短信 
        /// </summary>
        SendSms = 1,
        /// <summary>
        /// Action codes 3, 4, 5 and 8 are not consecutive. They should be kept as written rather
        /// than renumbered.
        /// </summary>
        LoadNumberSms=3,
        ImportSms=4,
        DeleteSms=5,
        LoadSmsInfo=8
    }



}
