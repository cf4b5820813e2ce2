using System;
using System.Diagnostics;
using System.IO;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// Define log keeper.
    /// </summary>
    ///定义日志管理器的实现
    internal class LogKeeper : ILogKeeper
    {
        /// <summary>
        /// 保存路径
        /// </summary>
        private string mSavePath = string.Empty;

        /// <summary>
        /// 日志处理句柄
        /// </summary>
        private ILogFormater mFormatter = null;

        private static readonly object mLock = new object();

        #region Constructor methods.
        /// <summary>
        /// Stores both arguments as given, with no null check, so a null path or formatter reaches
        /// callers through the properties.
        /// </summary>
        public LogKeeper(string savePath, ILogFormater formatter)
        {
            mSavePath = savePath;
            mFormatter = formatter;
        }

        #endregion


        #region ILogKeeper Members

        /// <summary>
        /// Returns the formatter passed to the constructor; it cannot be replaced after
        /// construction.
        /// </summary>
        public ILogFormater Formater
        {
            get { return mFormatter; }
        }

        public string SavePath
        {
            get { return mSavePath; }
        }

        /// <summary>
        /// Writes the formatted entry to the trace listeners.
        /// </summary>
        public void DisplayLog(int logType, object data)
        {
            Trace.WriteLine(mFormatter.Format(logType, data));
        }

        /// <summary>
        /// Appends the formatted entry to the file at SavePath, creating its folder if needed.
        /// </summary>
        public void SaveLog(int logType, object data)
        {
            string folder = Path.GetDirectoryName(Path.GetFullPath(mSavePath));
            Directory.CreateDirectory(folder);
            lock (mLock) File.AppendAllText(mSavePath, mFormatter.Format(logType, data) + Environment.NewLine);
        }
        #endregion
    }
}
