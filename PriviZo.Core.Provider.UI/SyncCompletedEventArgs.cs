using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 同步完成时发出事件时的参数（包括文本值、是否取消以及异常信息）。
    /// </summary>
    public class SyncCompletedEventArgs : EventArgs
    {
        /// <summary>
        /// 提示文本
        /// </summary>
        private string _text;

        /// <summary>
        /// 提示文本。
        /// </summary>
        public string Text
        {
            // Text is stored as passed and may be null.
            get { return _text; }
            set { _text = value; }
        }

        /// <summary>
        /// 同步结果是否取消
        /// </summary>
        private bool _cancel;

        /// <summary>
        /// 同步结果是否取消
        /// </summary>
        public bool IsCancel
        {
            // Nothing ties IsCancel to LastErr. A cancellation may come with or without an
            // exception.
            get { return _cancel; }
            set { _cancel = value; }
        }

        /// <summary>
        /// 导致同步取消的异常信息
        /// </summary>
        private Exception erro;

        /// <summary>
        /// 导致同步取消的异常信息。
        /// </summary>
        public Exception LastErr
        {
            get { return erro; }
            set { erro = value; }
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncCompletedEventArgs"/> 类的新实例。
        /// </summary>
        public SyncCompletedEventArgs()
            : this(false)
        {
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncCompletedEventArgs"/> 类的新实例。
        /// </summary>
        /// <param name="text">提示文本。</param>
        public SyncCompletedEventArgs(string text)
            : this(text, false, null)
        {
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncCompletedEventArgs"/> 类的新实例。
        /// </summary>
        /// <param name="cancel">取消。</param>
        public SyncCompletedEventArgs(bool cancel)
            : this(string.Empty, cancel, null)
        {

        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncCompletedEventArgs"/> 类的新实例。
        /// </summary>
        /// <param name="text">提示文本。</param>
        /// <param name="cancel">同步结果是否取消。</param>
        /// <param name="ex">导致同步取消的异常信息。</param>
        public SyncCompletedEventArgs(string text, bool cancel, Exception ex)
        {
            // Only the four-argument constructor assigns fields. Every other constructor ends
            // here.
            this.Text = text;
            this.IsCancel = cancel;
            // ex is null when no exception caused the result.
            this.LastErr = ex;
        }
    }
}
