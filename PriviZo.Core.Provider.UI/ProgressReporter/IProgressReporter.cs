using WPFUILib;

namespace PriviZo.Core.Provider.UI.ProgressReporter
{
    /// <summary>
    /// 定义报告进度能力的接口
    /// </summary>
    public interface IProgressReporter
    {
        /// <summary>
        /// 进度窗体的标题
        /// </summary>
        string Title { get; set; }
        /// <summary>
        /// 进度窗体的头标题
        /// </summary>
        string Header { get; set; }
        /// <summary>
        /// 进度条的描述信息
        /// </summary>
        string Description { get; set; }
        /// <summary>
        /// 能否取消
        /// </summary>
        bool CanCancel { get; set; }
        /// <summary>
        /// 通知报告进度
        /// </summary>
        /// <param name="percent">整数百分之一</param>
        void ReportProgress(int percent);
        /// <summary>
        /// 通知报告进度
        /// </summary>
        /// <param name="value">value除以max得到进度</param>
        /// <param name="max">最大值</param>
        void ReportProgress(double value, double max);
        /// <summary>
        /// 是否取消
        /// </summary>
        bool Cancel { get; }
        /// <summary>
        /// 显示进度报告
        /// </summary>
        /// <param name="owner">拥有者窗体，为空则为全局窗体</param>
        void Show(WPFBaseForm owner);
        /// <summary>
        /// 关闭
        /// </summary>
        void Close();
    }
}
