/*
 * Each queue keeps its own list, which Add fills before or during a run. Start's `isRuning` guard
 * stops overlapping runs, and the completion handler clears it. The loop rereads `apps.Count` each
 * pass, so items added mid-run are still processed. ProgressChanged and RunWorkerCompleted are
 * raised through the context captured at RunWorkerAsync, normally the UI thread.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Threading;

namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    // The work of the three APK queues: each runs its list on a BackgroundWorker, reports every apk
    // through its progress event (UserState is the APKInfo), then reloads the service's lists.

    public partial class APKInstall
    {
        /// <summary>
        /// The list is not cleared after a run, so a later Start walks it again from the first
        /// entry.
        /// </summary>
        private List<APKInfo> apps = new List<APKInfo>();

        public APKInstall(ApplicationService service, ApplicationProvider provider)
        {
            this.service = service;
            m_provider = provider;
        }

        public void Add(APKInfo app)
        {
            apps.Add(app);
            // Only the install queue reports count changes, once per Add.
            if (OnNoticeChangeCount != null) OnNoticeChangeCount(this, EventArgs.Empty);
        }

        public void Start()
        {
            // A Start during a run is ignored. Entries added meanwhile are still reached because
            // the running loop rechecks the count.
            if (isRuning) return;
            isRuning = true;
            // Resetting both flags keeps a cancel or pause left over from the previous run from
            // stopping this one at once.
            isCancel = false;
            isPauseWaitforUser = false;
            // A fresh worker per run keeps handlers from piling up on one instance across runs.
            worker = new BackgroundWorker();
            worker.WorkerReportsProgress = true;
            worker.DoWork += worker_DoWork;
            worker.ProgressChanged += (s, e) => { if (OnAppInstall != null) OnAppInstall(this, e); };
            worker.RunWorkerCompleted += (s, e) => { isRuning = false; if (OnAppCompleted != null) OnAppCompleted(this, e); };
            worker.RunWorkerAsync();
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            for (int i = 0; i < apps.Count; i++)
            {
                // 程序已存在时暂停，等用户确认后由 PauseToStart 继续
                while (isPauseWaitforUser && !isCancel) Thread.Sleep(100);
                if (isCancel) { e.Cancel = true; break; }
                APKInfo info = apps[i];
                // keepData false asks for a fresh install, not an overwrite.
                info.Progress = m_provider.Install(info.Path, false);
                info.FailType = ApplicationProvider.IsSuccess(info.Progress) ? InstallFailType.equal : InstallFailType.fail;
                // The pause starts before the next entry, so the current entry is still reported
                // with Already_Exists first.
                if (info.Progress == InstallProgressEnum.Already_Exists) isPauseWaitforUser = true;
                // Integer percent after each entry; with 3 apps this reports 33, 66, then 100,
                // carrying the entry as UserState.
                worker.ReportProgress((i + 1) * 100 / apps.Count, info);
            }
            // Refresh runs even after a cancel, because the break only leaves the loop.
            service.Refresh();
        }
    }

    public partial class APKUpdateImage
    {
        private List<APKInfo> apps = new List<APKInfo>();

        public APKUpdateImage(ApplicationService service, ApplicationProvider provider)
        {
            this.service = service;
            m_provider = provider;
        }

        public void Add(APKInfo app)
        {
            apps.Add(app);
        }

        public void Start()
        {
            if (isRuning) return;
            isRuning = true;
            isCancel = false;
            worker = new BackgroundWorker();
            worker.WorkerReportsProgress = true;
            worker.DoWork += worker_DoWork;
            worker.ProgressChanged += (s, e) => { if (OnAppUpdateImageProgress != null) OnAppUpdateImageProgress(this, e); };
            worker.RunWorkerCompleted += (s, e) => { isRuning = false; if (OnAppUpdateImageCompleted != null) OnAppUpdateImageCompleted(this, e); };
            worker.RunWorkerAsync();
        }

        /// <summary>
        /// 覆盖安装新的 apk，保留程序数据
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            for (int i = 0; i < apps.Count; i++)
            {
                if (isCancel) { e.Cancel = true; break; }
                APKInfo info = apps[i];
                // keepData true overwrites the installed program and keeps its data.
                info.Progress = m_provider.Install(info.Path, true);
                info.FailType = ApplicationProvider.IsSuccess(info.Progress) ? InstallFailType.equal : InstallFailType.fail;
                worker.ReportProgress((i + 1) * 100 / apps.Count, info);
            }
            service.Refresh();
        }
    }

    public partial class APKUninstall
    {
        private List<APKInfo> apps = new List<APKInfo>();

        public APKUninstall(ApplicationService service, ApplicationProvider provider)
        {
            this.service = service;
            m_provider = provider;
        }

        public void Add(APKInfo app)
        {
            apps.Add(app);
        }

        public void Start()
        {
            if (isRuning) return;
            isRuning = true;
            isCancel = false;
            worker = new BackgroundWorker();
            worker.WorkerReportsProgress = true;
            worker.DoWork += worker_DoWork;
            worker.ProgressChanged += (s, e) => { if (OnAppUninstallProgress != null) OnAppUninstallProgress(this, e); };
            worker.RunWorkerCompleted += (s, e) => { isRuning = false; if (OnAppUninstallCompleted != null) OnAppUninstallCompleted(this, e); };
            worker.RunWorkerAsync();
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            for (int i = 0; i < apps.Count; i++)
            {
                if (isCancel) { e.Cancel = true; break; }
                APKInfo info = apps[i];
                // The outcome goes only into FailType: a true result from Uninstall becomes equal,
                // false becomes fail.
                info.FailType = m_provider.Uninstall(info.PackageName) ? InstallFailType.equal : InstallFailType.fail;
                worker.ReportProgress((i + 1) * 100 / apps.Count, info);
            }
            service.Refresh();
        }
    }
}
