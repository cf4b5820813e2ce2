/*
 * Downloads queued wallpapers one after another on a BackgroundWorker and reports progress at two
 * levels. Add only queues items, and Start launches a worker that empties the queue, saving each
 * Url to its LocalPath and setting DowmComplete. Per-file percentages go out through
 * OnHttpDowmProgressChanged from the worker thread. OnWallPaperDownLoad and OnWallPaperCompleted
 * are raised through the BackgroundWorker's ProgressChanged and RunWorkerCompleted events. The
 * isRuning flag turns a second Start into a no-op until the completion handler clears it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Web;
using PriviZo.Platform.Android.AndroidInterface;
using PriviZo.Platform.Android.AndroidUI.Media;

namespace PriviZo.Platform.Android.AndroidUI.Wallpaper
{
    /// <summary>
    /// 壁纸下载
    /// </summary>
    public class WallPaperDownLoad
    {
        /// <summary>
        /// Items are kept in arrival order; Add only enqueues, Start downloads them.
        /// </summary>
        private Queue<WallPaperDowmLoadInfo> wallPapers = new Queue<WallPaperDowmLoadInfo>();
        private BackgroundWorker worker;
        private bool isRuning = false;
        public void Add(WallPaperDowmLoadInfo wallPaper)
        {
            wallPapers.Enqueue(wallPaper);
        }
        public bool IsRuning { get { return isRuning; } }

        /// <summary>
        /// 在后台依次下载队列中的壁纸：每张完成时引发 OnWallPaperDownLoad（UserState 为该项），
        /// 全部完成时引发 OnWallPaperCompleted
        /// </summary>
        public void Start()
        {
            // A call during a run returns at once, but items added meanwhile are still taken by
            // the running loop if it has not yet found the queue empty.
            if (isRuning) return;
            isRuning = true;
            // Each run gets a new worker, so the handlers below are attached only once to each
            // worker.
            worker = new BackgroundWorker();
            worker.WorkerReportsProgress = true;
            worker.DoWork += worker_DoWork;
            worker.ProgressChanged += (s, e) => { if (OnWallPaperDownLoad != null) OnWallPaperDownLoad(this, e); };
            // The flag is cleared before OnWallPaperCompleted fires, so a completion handler may
            // call Start again.
            worker.RunWorkerCompleted += (s, e) => { isRuning = false; if (OnWallPaperCompleted != null) OnWallPaperCompleted(this, e); };
            worker.RunWorkerAsync();
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            int done = 0;
            while (wallPapers.Count > 0)
            {
                WallPaperDowmLoadInfo info = wallPapers.Dequeue();
                // A failure is recorded on the item and swallowed, so one bad download does not
                // stop the rest of the queue.
                try
                {
                    DownLoad(info);
                    info.DowmComplete = true;
                }
                catch (Exception)
                {
                    info.DowmComplete = false;
                }
                done++;
                // Overall percent counts the items still queued: with 1 done and 3 waiting it is
                // 1*100/4 = 25, and the last item always gives done*100/done = 100.
                worker.ReportProgress(done * 100 / (done + wallPapers.Count), info);
            }
        }

        /// <summary>
        /// 下载到 LocalPath，并以百分比引发 OnHttpDowmProgressChanged
        /// </summary>
        private void DownLoad(WallPaperDowmLoadInfo info)
        {
            using (WebResponse response = WebRequest.Create(info.Url).GetResponse())
            using (Stream input = response.GetResponseStream())
            using (Stream output = File.Create(info.LocalPath))
            {
                // ContentLength is -1 when the server sends no length, and the total > 0 test then
                // skips per-file progress instead of dividing by it.
                long total = response.ContentLength;
                long read = 0;
                byte[] buffer = new byte[8192];
                int n;
                while ((n = input.Read(buffer, 0, buffer.Length)) > 0)
                {
                    output.Write(buffer, 0, n);
                    read += n;
                    // Raised directly on the worker thread, not through ReportProgress: 4096 of
                    // 16384 bytes gives 25.
                    if (total > 0 && OnHttpDowmProgressChanged != null)
                        OnHttpDowmProgressChanged((UInt32)(read * 100 / total));
                }
            }
        }
        #region 事件
        public event EventHandler<ProgressChangedEventArgs> OnWallPaperDownLoad;
        public event EventHandler<RunWorkerCompletedEventArgs> OnWallPaperCompleted;
        public delegate void ProgressChangedHandler(UInt32 processValue);
        public event ProgressChangedHandler OnHttpDowmProgressChanged; 
        #endregion
        /// <summary>
        /// Reports zero when the queue is null, so callers can read it without a null check.
        /// </summary>
        public int Count
        {
            get
            {
                return wallPapers == null ? 0 : wallPapers.Count;
            }
        }
        /// <summary>
        /// False until a worker exists; after that it follows BackgroundWorker.IsBusy rather than
        /// the isRuning flag.
        /// </summary>
        public bool IsAddQueue
        {
            get
            {
                if (worker == null) return false;
                return worker.IsBusy;
            }
        }
    }
}
