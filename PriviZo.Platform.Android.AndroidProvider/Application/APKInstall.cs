/*
 * Holds the state of a background APK install queue: the application service and provider, a
 * BackgroundWorker, and events for progress, completion and count changes. Callers steer it
 * through flags: BeginInstall, IsCancel, Deleteing_APK, and PauseToStart to leave a pause. Count
 * and InstallFailAPKCount are worked out from the apps list each time they are read.
 */
using System;
using System.ComponentModel;

namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    public partial class APKInstall
    {
        public event EventHandler<ProgressChangedEventArgs> OnAppInstall;
        public event EventHandler<RunWorkerCompletedEventArgs> OnAppCompleted;

        public event EventHandler OnNoticeChangeCount;
        /// <summary>
        /// 移除要下载的apk
        /// </summary>
        public void RemoveAll()
        {
            // Empties the queue, so Count and InstallFailAPKCount both return 0 afterwards.
            apps.Clear();
        }


        private ApplicationService service;
        private ApplicationProvider m_provider;
        private BackgroundWorker worker;

        private bool isRuning;

        public bool IsRuning
        {
            get { return isRuning; }
        }
        public void PauseToStart()
        {
            // Only clears the pause flag and starts no worker itself.
            isPauseWaitforUser = false;
        }
        private bool beginInstall;
        private bool isPauseWaitforUser;

        public int Count
        {
            get { return apps.Count; }
        }

        /// <summary>
        /// Counts each queued entry whose FailType is anything other than InstallFailType.equal;
        /// three entries with one equal give 2, and an empty queue gives 0.
        /// </summary>
        public int InstallFailAPKCount
        {
            get
            {
                int countFail = 0;
                foreach (APKInfo info in apps)
                {
                    if (info.FailType != InstallFailType.equal)
                    {
                        countFail++;
                    }
                }
                return countFail;
            }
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
