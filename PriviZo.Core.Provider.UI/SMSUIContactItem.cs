/*
 * A data holder for one conversation in the message list: the contact's id, name and number, the
 * message count, the last message time and an unread flag. DisplayName falls back to the number
 * when the name is missing.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
    internal class SMSUIContactItem : INotifyPropertyChanged
    {

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        private int mSMSCount;
        private DateTime mLastSMSDateTime;
        private bool mHasUndReadSMS;

        #region Property
        /// <summary>
        /// Stored as given; nothing shown here checks it for uniqueness.
        /// </summary>
        public string Id { get; set; }

        /// <summary>
        /// The contact's name, or the number for a stranger.
        /// </summary>
        public string DisplayName { get { return string.IsNullOrEmpty(Name) ? Number : Name; } }

        /// <summary>
        /// DisplayName reads this each time it is asked, so a null or empty name shows Number
        /// instead.
        /// </summary>
        public string Name { get; set; }

        public string Number { get; set; }

        /// <summary>
        /// Plain stored value with no range check; nothing shown here stops a negative count.
        /// </summary>
        public int SMSCount { get { return mSMSCount; } set { mSMSCount = value; } }

        /// <summary>
        /// Defaults to DateTime.MinValue until it is set.
        /// </summary>
        public DateTime LastSMSDateTime { get { return mLastSMSDateTime; } set { mLastSMSDateTime = value; } }

        /// <summary>
        /// Backed by mHasUndReadSMS.
        /// </summary>
        public bool HasUnReadSMS { get { return mHasUndReadSMS; } set { mHasUndReadSMS = value; } }

        #endregion
    }
}
