/*
 * Holds the state of background APK uninstalling: the service and provider, a BackgroundWorker,
 * progress and completion events, and begin, cancel and deletion flags that callers set. IsRuning
 * and Count report status.
 */
using System;
using System.ComponentModel;

namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    public partial class APKUninstall
    {
        public event EventHandler<ProgressChangedEventArgs> OnAppUninstallProgress;
        public event EventHandler<RunWorkerCompletedEventArgs> OnAppUninstallCompleted;

        private ApplicationService service;
        private ApplicationProvider m_provider;
        private BackgroundWorker worker;

        private bool isRuning;

       

        public bool IsRuning
        {
            get { return isRuning; }
        }

        private bool beginInstall;
        /// <summary>
        /// Reads apps.Count on each call, so it follows any change to the list.
        /// </summary>
        public int Count
        {
            get { return apps.Count; }
        }

        public bool BeginInstall
        {
            set { beginInstall = value; }
        }

        private bool isCancel;
        private bool deleteing_APK;

        public bool Deleteing_APK
        {
            set { deleteing_APK = value; }
        }

        public bool IsCancel
        {
            set { isCancel = value; }
        }
    }
}
