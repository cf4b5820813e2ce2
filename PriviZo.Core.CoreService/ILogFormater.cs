namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 负责格式化日志信息
    /// </summary>
    public interface ILogFormater
    {
        /// <summary>
        /// 对日志进行格式化
        /// </summary>
        /// <param name="logType">日志类型</param>
        /// <param name="data">日志数据</param>
        /// <returns>返回格式化后的消息，直接可以用于显示出来的，或者保存的格式</returns>
        string Format(int logType, object data);
    }
}
