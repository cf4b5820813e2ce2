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

        #endregion
    }
}
