using System.ComponentModel;

namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 分类
    /// </summary>
    public interface IBucket : INotifyPropertyChanged
    {
        /// <summary>
        /// 分类名称
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// 设置标题
        /// </summary>
        string Title { get; set; }
        /// <summary>
        /// 外部扩展
        /// </summary>
        string LanguageKey { get; set; }
        /// <summary>
        /// 默认值
        /// </summary>
        string DefaultText { get; set; }
        /// <summary>
        /// 显示索引
        /// </summary>
        int Index { get; set; }

    }
}
