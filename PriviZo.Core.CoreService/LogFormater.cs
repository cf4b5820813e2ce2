using System;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 日志格式化对象
    /// </summary>
    /// <summary>
    /// Define log formater.
    /// </summary>
    internal class LogFormater : ILogFormater
    {
        #region Public Methods

        /// <summary>
        /// Constructor.
        /// </summary>
        public LogFormater() { }

        /// <summary>
        /// One line: time, log type and the data (an exception with its stack trace).
        /// </summary>
        public string Format(int logType, object data)
        {
            return string.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}", DateTime.Now, (LogType)logType, data);
        }

        #endregion
    }
}
