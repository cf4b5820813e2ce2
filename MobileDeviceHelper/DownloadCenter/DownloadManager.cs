using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper.DownloadCenter
{
    /// <summary>
    /// The download server: a queue of tasks downloaded over HTTP into the save path of their
    /// category, at most GetMaxDownNum() at a time, the highest priority first. The list is kept
    /// in DownloadTasks.xml beside the config file.
    /// </summary>
    public class DownloadManager : MarshalByRefObject, IDownloadManager
    {
        private readonly ConfigManager mConfig;
        private readonly List<TaskItem> mTasks = new List<TaskItem>();
        private int mMaxDownNum = 3;
        private int mLastId;
        private bool mStopped;

        public event EventHandler<ListChangedEventArgs> ListChanged;

        public DownloadManager(ConfigManager config)
        {
            mConfig = config;
            ListFile = Path.Combine(Path.GetDirectoryName(config.FilePath), "DownloadTasks.xml");
        }

        public string ListFile { get; set; }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        /// <summary>
        /// Lists the file at url for download into its category's folder; it starts at once when
        /// AutoDownload is on, else it stays Paused until it is started. A name already taken there,
        /// by a file or by another task, gets a number: each task keeps its own file.
        /// </summary>
        public ITaskItem Add(string url, Catagory catagory)
        {
            TaskItem item = new TaskItem(this);
            item.BeginEdit();
            item.Catagory = catagory;
            item.SavePath = mConfig.GetSavePath(catagory);
            item.InitialItem(url);
            item.State = DownloadState.Paused;
            string name = item.FileName;
            lock (mTasks)
            {
                item.ID = ++mLastId;
                for (int n = 1; File.Exists(item.FullPath) || mTasks.Any(t => t.FullPath.Equals(item.FullPath, StringComparison.OrdinalIgnoreCase)); n++)
                    item.FileName = Path.GetFileNameWithoutExtension(name) + "(" + n + ")" + Path.GetExtension(name);
                mTasks.Add(item);
            }
            item.EndEdit();
            OnListChanged(ChangedAction.ADD, item);
            if (mConfig[SettingName.AutoDownload] == "true")
                item.Start();
            Save();
            return item;
        }

        public void Start() { Start(null); }

        public void Start(List<int> lstId)
        {
            mStopped = false;
            foreach (TaskItem item in Find(lstId)) item.Start();
        }

        public void Resume(List<int> lstId)
        {
            mStopped = false;
            foreach (TaskItem item in Find(lstId)) item.Resume(null);
        }

        public void Pause() { Pause(null); }

        public void Pause(List<int> lstId)
        {
            foreach (TaskItem item in Find(lstId)) item.Pause();
        }

        public void Remove() { Remove(null); }

        public void Remove(List<int> lstId)
        {
            List<TaskItem> items = Find(lstId);
            foreach (TaskItem item in items) item.Pause();
            lock (mTasks) mTasks.RemoveAll(items.Contains);
            OnListChanged(ChangedAction.REMOVE, items);
            Save();
        }

        public IList<ITaskItem> GetTaskList()
        {
            return Find(null).ToList<ITaskItem>();
        }

        /// <summary>State is a set of flags (Paused | Error matches either); priority keeps that priority and the ones above it.</summary>
        public IList<ITaskItem> GetTaskList(DownloadState state, DownloadPriority priority)
        {
            return Find(null).Where(t => (t.State & state) != 0 && t.Priority >= priority).ToList<ITaskItem>();
        }

        public IList<ITaskItem> GetCompletedItemList()
        {
            return GetTaskList(DownloadState.Completed, DownloadPriority.Lowest);
        }

        /// <summary>Bytes a second of all running downloads.</summary>
        public double GetRate()
        {
            return Find(null).Where(t => t.State == DownloadState.Downloading).Sum(t => t.Rate);
        }

        public void SetMaxDownNum(int newNum)
        {
            mMaxDownNum = newNum;
            Schedule();
        }

        public int GetMaxDownNum()
        {
            return mMaxDownNum;
        }

        /// <summary>Ends the running downloads, starts no other and saves the list once their threads are done; what ran or waited starts again with the next start.</summary>
        public void Stop()
        {
            mStopped = true;
            foreach (TaskItem item in Find(null)) item.Stop();
            Save();
        }

        /// <summary>Starts waiting tasks, highest priority first, while fewer than the maximum run.</summary>
        internal void Schedule()
        {
            lock (mTasks)
            {
                if (mStopped) return;
                int running = mTasks.Count(t => t.IsRunning);
                foreach (TaskItem item in mTasks.Where(t => t.State == DownloadState.Waitinging && !t.IsRunning).OrderByDescending(t => t.Priority).ToList())
                {
                    if (running++ >= mMaxDownNum) break;
                    item.Run();
                }
            }
        }

        /// <summary>Writes the list: url, file, folder, tag, category, state, priority, times, size, progress and error of every task.</summary>
        internal void Save()
        {
            XElement list = new XElement("DownloadTasks", Find(null).Select(t => new XElement("Task",
                new XAttribute("ID", t.ID), new XAttribute("URL", t.URL), new XAttribute("FileName", t.FileName), new XAttribute("SavePath", t.SavePath),
                new XAttribute("Tag", t.Tag ?? ""), new XAttribute("Catagory", t.Catagory),
                new XAttribute("State", t.IsRunning ? DownloadState.Waitinging : t.State), new XAttribute("Priority", t.Priority),
                new XAttribute("CreateTime", t.CreateTime), new XAttribute("CompletedTime", t.CompletedTime),
                new XAttribute("FileSize", t.FileSize), new XAttribute("Progress", t.Progress), new XAttribute("Error", t.mError ?? ""))));
            lock (this) list.Save(ListFile);
        }

        /// <summary>Reads the saved list; tasks that were running when it was saved start again.</summary>
        internal void Load()
        {
            if (!File.Exists(ListFile)) return;
            foreach (XElement task in XElement.Load(ListFile).Elements("Task"))
            {
                TaskItem item = new TaskItem(this);
                item.BeginEdit();
                item.InitialItem((string)task.Attribute("URL"));
                item.ID = (int)task.Attribute("ID");
                item.FileName = (string)task.Attribute("FileName");
                item.SavePath = (string)task.Attribute("SavePath");
                item.Tag = (string)task.Attribute("Tag");
                item.Catagory = (Catagory)Enum.Parse(typeof(Catagory), (string)task.Attribute("Catagory"));
                item.State = (DownloadState)Enum.Parse(typeof(DownloadState), (string)task.Attribute("State"));
                item.Priority = (DownloadPriority)Enum.Parse(typeof(DownloadPriority), (string)task.Attribute("Priority"));
                item.CreateTime = (DateTime)task.Attribute("CreateTime");
                item.CompletedTime = (DateTime)task.Attribute("CompletedTime");
                item.FileSize = (long)task.Attribute("FileSize");
                item.Progress = (double)task.Attribute("Progress");
                item.mError = (string)task.Attribute("Error");
                item.EndEdit();
                lock (mTasks)
                {
                    mTasks.Add(item);
                    mLastId = Math.Max(mLastId, item.ID);
                }
            }
            OnListChanged(ChangedAction.RESET, Find(null));
            Schedule();
        }

        private List<TaskItem> Find(List<int> lstId)
        {
            lock (mTasks)
                return mTasks.Where(t => lstId == null || lstId.Contains(t.ID)).ToList();
        }

        internal void OnListChanged(ChangedAction action, object changed)
        {
            EventHandler<ListChangedEventArgs> handler = ListChanged;
            if (handler != null)
                handler(this, new ListChangedEventArgs(action, changed as System.Collections.IList ?? new[] { changed }));
        }
    }
}
