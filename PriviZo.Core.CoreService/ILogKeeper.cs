using System;
namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// Members take the level as a plain int, so callers pass (int)LogType; values outside 0 to 3
    /// are not rejected by the contract.
    /// </summary>
    public enum LogType
    {
        /// <summary>
        /// Keep these numeric values fixed, since implementations receive them as raw ints.
        /// </summary>
        Infomation = 0,
        Warning = 1,
        Exception = 2,
        FatalError = 3
    }


    /// <summary>
    /// 负责处理日志的显示和存储过程
    /// </summary>
    public interface ILogKeeper
    {
        /// <summary>
        /// 日志格式化程序
        /// </summary>
        ILogFormater Formater
        {
            get;
        }

        /// <summary>
        /// 日志的存储路径
        /// </summary>
        string SavePath
        {
            get;
        }

        /// <summary>
        /// 将指定的日志显示出来
        /// </summary>
        /// <param name="logType">LogType类型</param>
        /// <param name="data">数据</param>
        void DisplayLog(int logType, object data);

        /// <summary>
        /// 保存日志
        /// </summary>
        /// <param name="logType">日志类型</param>
        /// <param name="data">日志数据</param>
        void SaveLog(int logType, object data);
    }
}
