using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
    internal class SMSUIContactItem : INotifyPropertyChanged
    {

        #region INotifyPropertyChanged Members

        /// <summary>
        /// Declared but never raised here, so setting a property does not refresh bindings on its
        /// own.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        private int mSMSCount;
        private DateTime mLastSMSDateTime;
        private bool mHasUndReadSMS;

        #region Property
        public string Id { get; set; }

        /// <summary>
        /// Get-only auto-property with no setter or initializer, so it is always null.
        /// </summary>
        public string DisplayName { get; }

        public string Name { get; set; }

        public string Number { get; set; }

        public int SMSCount { get { return mSMSCount; } set { mSMSCount = value; } }

        public DateTime LastSMSDateTime { get { return mLastSMSDateTime; } set { mLastSMSDateTime = value; } }

        public bool HasUnReadSMS { get { return mHasUndReadSMS; } set { mHasUndReadSMS = value; } }

        #endregion
    }
}
