/*
 * Downloads one file over HTTP on a background thread and reports its state, priority and progress
 * through events. The manager decides when a task runs. Start only marks the task Waiting and asks
 * the manager to schedule, and the manager's Schedule calls Run, which starts the thread. When
 * Download ends it clears the running flag, publishes the final state, saves the list and
 * schedules again, which frees its slot for the next task. Pause and Stop only set volatile flags
 * that the read loop checks between chunks. A resumed download appends to the partial file by way
 * of an HTTP range request.
 */
using System;
using System.IO;
using System.Net;
using System.Threading;
using PriviZo.Core.DownloadCenter;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper.DownloadCenter
{
    /// <summary>
    /// One download of the download manager: fetched over HTTP into SavePath\FileName on its own
    /// thread; a paused or broken download goes on from the bytes already in the file. Between
    /// BeginEdit and EndEdit it raises no events.
    /// </summary>
    public class TaskItem : DownloadTask, ITaskItem
    {
        private readonly DownloadManager mManager;
        private DownloadState mState = DownloadState.Unknown;
        private DownloadPriority mPriority = DownloadPriority.Normal;
        /// <summary>
        /// Set from other threads and read by the download loop, so it is volatile.
        /// </summary>
        private volatile bool mPause;
        /// <summary>
        /// Set only together with mPause; it makes an interrupted download end as Waiting instead
        /// of Paused.
        /// </summary>
        private volatile bool mStop;
        /// <summary>
        /// Internal so the manager can save and reload it; StateInfo shows it in the Error state.
        /// </summary>
        internal string mError;
        /// <summary>
        /// Kept so that Stop can join the download thread.
        /// </summary>
        private Thread mThread;

        public event DownloadTaskChangedEventHandler StateChanged;
        public event DownloadTaskChangedEventHandler PriorityChanged;
        public event DownloadTaskChangedEventHandler ProgressChanged;

        public TaskItem(DownloadManager manager)
        {
            mManager = manager;
        }

        public int ID { get; set; }
        public string FileName { get; set; }
        public string SavePath { get; set; }
        public long FileSize { get; set; }
        public Catagory Catagory { get; set; }
        public DateTime CreateTime { get; set; }
        public string MimeType { get; set; }
        public string Tag { get; set; }
        public string URL { get; set; }
        public string FileHash { get; set; }
        public double Progress { get; set; }
        public double Rate { get; set; }
        public string Uid { get; set; }
        public string Identifier { get; set; }
        public string Version { get; set; }
        public string PhoneType { get; set; }
        public DateTime CompletedTime { get; set; }

        public DownloadState State
        {
            get { return mState; }
            set
            {
                mState = value;
                // While the task is being edited, setting State raises nothing, so a new or
                // reloaded task does not announce half-filled values.
                if (!isEdit)
                    DeamonManager.Raise(StateChanged, this, new DownloadTaskEventArgs(ID, value, Progress, Rate, FileSize, FullPath, CompletedTime));
            }
        }

        public DownloadPriority Priority
        {
            get { return mPriority; }
            set
            {
                mPriority = value;
                if (!isEdit)
                    DeamonManager.Raise(PriorityChanged, this, new DownloadTaskEventArgs(ID, value));
            }
        }

        public string StateInfo
        {
            get
            {
                switch (State)
                {
                    case DownloadState.Waitinging: return "等待";
                    case DownloadState.Connecting: return "连接中";
                    case DownloadState.Downloading: return "下载中";
                    case DownloadState.Paused: return "已暂停";
                    case DownloadState.Completed: return "已完成";
                    case DownloadState.Error: return "出错：" + mError;
                    default: return "";
                }
            }
        }

        public string PriorityInfo { get { return Priority.ToString(); } }

        /// <summary>
        /// Built from its two parts on each read, so a rename or a move shows at once; the manager
        /// compares it to keep two tasks off one file.
        /// </summary>
        public string FullPath { get { return Path.Combine(SavePath, FileName); } }

        /// <summary>
        /// started is set in Run before the thread starts and cleared at the end of Download, so it
        /// covers the whole thread, Connecting included.
        /// </summary>
        internal bool IsRunning { get { return started; } }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        /// <summary>The file name is the last part of the url's path.</summary>
        public void InitialItem(string url)
        {
            URL = url;
            // The url must be absolute. The path is unescaped before its last segment is taken, so
            // a url ending in /files/My%20App.apk gives the name "My App.apk", and the query
            // string never becomes part of the name.
            FileName = Path.GetFileName(Uri.UnescapeDataString(new Uri(url).AbsolutePath));
            CreateTime = DateTime.Now;
        }

        /// <summary>Queues the task; the manager runs it when a place is free. A completed or running task stays as it is.</summary>
        public void Start()
        {
            // started is tested rather than State, because a running task passes through
            // Connecting and Downloading.
            if (started || State == DownloadState.Completed) return;
            State = DownloadState.Waitinging;
            mManager.Schedule();
        }

        public void Pause()
        {
            // A running task stops after its current chunk and ends Paused. A queued task is taken
            // off the queue, and a task in any other state is left as it is.
            if (started) mPause = true;
            else if (State == DownloadState.Waitinging) State = DownloadState.Paused;
        }

        /// <summary>Goes on with the download; a new folder takes the part already downloaded with it.</summary>
        public void Resume(string newPath)
        {
            // A running task is not moved, since its file is open on the download thread.
            if (started) return;
            if (!string.IsNullOrEmpty(newPath) && newPath != SavePath)
            {
                Directory.CreateDirectory(newPath);
                // Moving the partial file keeps the bytes already received, so the download
                // appends to it in the new folder.
                if (File.Exists(FullPath)) File.Move(FullPath, Path.Combine(newPath, FileName));
                SavePath = newPath;
            }
            Start();
        }

        public void Save()
        {
            mManager.Save();
        }

        internal void Run()
        {
            // Set before the thread starts, so a later Schedule counts this task as running and
            // never starts it twice.
            started = true;
            // Clears the flags left by an earlier pause or stop, which would otherwise end the new
            // thread at once.
            mStop = mPause = false;
            (mThread = new Thread(Download) { IsBackground = true }).Start();
        }

        /// <summary>Ends a running download and waits for its thread; the task is left Waiting, to go on at the next start.</summary>
        internal void Stop()
        {
            mStop = mPause = true;
            // Join blocks until the thread sees the flags; a thread inside GetResponse or Read
            // finishes that call first.
            if (mThread != null) mThread.Join();
        }

        private void Download()
        {
            DownloadState end;
            State = DownloadState.Connecting;
            try
            {
                Directory.CreateDirectory(SavePath);
                // The bytes already on disk give the point to resume from, and a missing file
                // starts from zero.
                completedSize = File.Exists(FullPath) ? new FileInfo(FullPath).Length : 0;
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(URL);
                // AddRange(n) asks for the bytes from offset n to the end of the file.
                if (completedSize > 0) request.AddRange(completedSize);
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                {
                    // A server that ignores the range sends the whole file again.
                    if (response.StatusCode != HttpStatusCode.PartialContent) completedSize = 0;
                    // ContentLength counts only this response, so the bytes on disk are added:
                    // 4000 bytes on disk plus a 6000-byte partial reply gives a FileSize of 10000.
                    FileSize = completedSize + response.ContentLength;
                    MimeType = response.ContentType;
                    State = DownloadState.Downloading;
                    // The file below is appended to when resuming and truncated when the whole
                    // file comes again.
                    using (Stream input = response.GetResponseStream())
                    using (FileStream output = new FileStream(FullPath, completedSize > 0 ? FileMode.Append : FileMode.Create))
                    {
                        byte[] buffer = new byte[8192];
                        int read;
                        lastUpdateProgress = DateTime.Now;
                        long reported = completedSize;
                        // mPause is checked before each read, so a pause takes effect within one 8
                        // KB chunk, once the read in progress returns.
                        while (!mPause && (read = input.Read(buffer, 0, buffer.Length)) > 0)
                        {
                            output.Write(buffer, 0, read);
                            completedSize += read;
                            lastReception = DateTime.Now;
                            // Progress is reported at most about twice a second, and reported
                            // holds the count at the last report so the rate covers only the bytes
                            // received since then.
                            if ((lastReception - lastUpdateProgress).TotalMilliseconds >= 500)
                            {
                                UpdateProgress(completedSize - reported);
                                reported = completedSize;
                            }
                        }
                    }
                }
                // A last report of zero new bytes brings Progress up to date and sets Rate to 0.
                UpdateProgress(0);
                // Stop sets both flags, so the task ends Waiting and runs again at the next start.
                // Pause alone ends it Paused, and a loop that ran out of data ends it Completed.
                end = mPause ? (mStop ? DownloadState.Waitinging : DownloadState.Paused) : DownloadState.Completed;
                if (end == DownloadState.Completed) CompletedTime = DateTime.Now;
            }
            catch (Exception ex)
            {
                LogHelper.WriteLog(ex);
                mError = ex.Message;
                end = DownloadState.Error;
            }
            // started is cleared before State is raised and before Schedule runs, so listeners and
            // the scheduler already see the slot as free.
            started = false;
            State = end;
            // Saving records the final state, and scheduling lets a waiting task take this slot;
            // after Stop the manager's stopped flag keeps this Schedule from starting anything.
            mManager.Save();
            mManager.Schedule();
        }

        /// <summary>Progress in percent and the rate in bytes a second since the last report.</summary>
        private void UpdateProgress(long received)
        {
            // Measured from the last report: 600000 bytes over 0.5 s gives a Rate of 1200000 bytes
            // a second, and 2500 of 10000 bytes gives a Progress of 25.
            double seconds = (DateTime.Now - lastUpdateProgress).TotalSeconds;
            lastUpdateProgress = DateTime.Now;
            Rate = seconds > 0 ? received / seconds : 0;
            Progress = FileSize > 0 ? completedSize * 100.0 / FileSize : 0;
            // Raised on the download thread, and Raise calls each subscriber in turn.
            DeamonManager.Raise(ProgressChanged, this, new DownloadTaskEventArgs(ID, State, Progress, Rate));
        }
    }
}
