using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 同步时开始或者进度改变时发出事件时的参数（包括进度值和总体数，以及文本值）。
    /// </summary>
    public class SyncProgressEventArgs : EventArgs
    {
        /// <summary>
        /// 当前进度
        /// </summary>
        private int _step;

        /// <summary>
        /// 当前进度
        /// </summary>
        public int Step
        {
            // Nothing ties Step to Total. For example, step 3 with total 10 reads as 30% only if
            // the reader does that arithmetic.
            get { return _step; }
            set { _step = value; }
        }

        /// <summary>
        /// 总进度
        /// </summary>
        private int _total;

        /// <summary>
        /// 总进度
        /// </summary>
        public int Total
        {
            // Total is 0 after the parameterless constructor, so a reader computing step / total
            // must handle zero.
            get { return _total; }
            set { _total = value; }
        }

        /// <summary>
        /// 是否取消
        /// </summary>
        private bool _cancel;

        /// <summary>
        /// 是否取消
        /// </summary>
        public bool Cancel
        {
            // Every constructor leaves Cancel false. No constructor accepts a value for it.
            get { return _cancel; }
            set { _cancel = value; }
        }

        /// <summary>
        /// 是否出现异常
        /// </summary>
        private bool _interrupt;

        /// <summary>
        /// 是否出现异常
        /// </summary>
        public bool Interrupt
        {
            // Interrupt is false unless the four-argument constructor is given true.
            set { _interrupt = value; }
        }

        /// <summary>
        /// 提示文本
        /// </summary>
        private string _text;

        /// <summary>
        /// 提示文本。
        /// </summary>
        public string Text
        {
            set { _text = value; }
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncProgressEventArgs"/> 类的新实例。
        /// </summary>
        public SyncProgressEventArgs()
            : this(0, 0, string.Empty)
        {
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncProgressEventArgs"/> 类的新实例。
        /// </summary>
        /// <param name="step">当前进度。</param>
        /// <param name="total">总进度。</param>
        /// <param name="text">提示文本。</param>
        public SyncProgressEventArgs(int step, int total, string text)
            : this(step, total, text, false)
        {
        }

        /// <summary>
        /// 初始化一个 <see cref=" SyncProgressEventArgs"/> 类的新实例。
        /// </summary>
        /// <param name="step">当前进度。</param>
        /// <param name="total">总进度。</param>
        /// <param name="text">提示文本。</param>
        /// <param name="interrupt"> 发生异常。</param>
        public SyncProgressEventArgs(int step, int total, string text, bool interrupt)
        {
            this.Step = step;
            this.Total = total;
            // Text is stored as passed. A null text is kept as null.
            this.Text = text;
            this.Cancel = false;
            this.Interrupt = interrupt;
        }
    }
}
