using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Message
{
    /// <summary>
    /// The phone's messages, got by the SMS screens through IApplication.GetProvider.
    /// </summary>
    public interface ISMSProvider : IProvider
    {
        List<SMSFolder> GetFolders();

        List<SMS> GetSMS();

        /// <summary>
        /// Sends content to number; false when it could not be sent.
        /// </summary>
        bool SendSMS(string number, string content);

        /// <summary>
        /// Stores a message (an imported one) in its folder on the phone.
        /// </summary>
        bool AddSMS(SMS sms);

        /// <summary>
        /// Writes back the message's content and read flag.
        /// </summary>
        bool UpdateSMS(SMS sms);

        bool DeleteSMS(SMS sms);
    }
}
