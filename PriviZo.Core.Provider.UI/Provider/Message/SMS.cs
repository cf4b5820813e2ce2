using System;

namespace PriviZo.Core.Provider.Message
{
    /// <summary>
    /// 短信: one message of the phone.
    /// </summary>
    public class SMS
    {
        public string Id { get; set; }

        /// <summary>
        /// The Id of the SMSFolder that holds it.
        /// </summary>
        public byte[] FolderId { get; set; }

        public string Number { get; set; }

        /// <summary>
        /// The contact's name, filled by the screen from the address book (empty for a stranger).
        /// </summary>
        public string Name { get; set; }

        public string Content { get; set; }

        public DateTime Time { get; set; }

        /// <summary>
        /// True for a message the phone's owner sent, false for one received.
        /// </summary>
        public bool IsSend { get; set; }

        public bool IsRead { get; set; }
    }
}
