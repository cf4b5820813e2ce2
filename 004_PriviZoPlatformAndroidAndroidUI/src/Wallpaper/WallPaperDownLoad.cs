using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web;
using PriviZo.Platform.Android.AndroidInterface;
using PriviZo.Platform.Android.AndroidProvider.Constants;
using PriviZo.Platform.Android.AndroidUI.HomeScreen;
using PriviZo.Platform.Android.AndroidUI.Media;
using PriviZo.Platform.Android.Utility;

namespace PriviZo.Platform.Android.AndroidUI.Wallpaper
{
    /// <summary>
    /// 壁纸下载
    /// </summary>
    public class WallPaperDownLoad
    {
        /// <summary>
        /// Items are kept in arrival order; Add only enqueues and never starts any work by itself.
        /// </summary>
        private Queue<WallPaperDowmLoadInfo> wallPapers = new Queue<WallPaperDowmLoadInfo>();
        private BackgroundWorker worker;
        private bool isRuning = false;
        public void Add(WallPaperDowmLoadInfo wallPaper)
        {
            wallPapers.Enqueue(wallPaper);
        }
        public bool IsRuning { get { return isRuning; } }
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
