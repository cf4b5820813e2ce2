using System.ComponentModel;
using System.Windows;

namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 图标实体 
    /// </summary>
    public interface IIcon : INotifyPropertyChanged
    {
        /// <summary>
        /// 图标名称
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// 外部扩展
        /// </summary>
        string LanguageKey { get; set; }
        /// <summary>
        /// 设置标题
        /// </summary>
        string Title { get; set; }
        /// <summary>
        /// 默认值
        /// </summary>
        string DefaultText { get; set; }
        /// <summary>
        /// 图标路径
        /// </summary>
        string ImageSource { get; set; }
        /// <summary>
        /// 数目
        /// </summary>
        int ItemCount { get;set; }
        /// <summary>
        /// 是否开启
        /// </summary>
        bool Enable { get; set; }
        /// <summary>
        /// 所属分类
        /// </summary>
        IBucket Bucket { get; set; }
        /// <summary>
        /// 是否显示在桌面
        /// </summary>
        bool IsExistInDesktop { get; set; }
        /// <summary>
        /// 显示在桌面的位置
        /// </summary>
        Point LocationInDesktop { get; set; }
        /// <summary>
        /// 是否加入快捷启动菜单
        /// </summary>
        bool IsExistInDock { get; set; }
        /// <summary>
        /// 在快捷启动菜单显示的位置
        /// </summary>
        int IndexInDock { get; set; }
        /// <summary>
        /// 是否加入开始菜单
        /// </summary>
        bool IsExistInMenu { get; set; }
        /// <summary>
        /// 在开始菜单显示的位置
        /// </summary>
        int IndexInMenu { get; set; }
        /// <summary>
        /// 标记
        /// </summary>
        object Tag { get; set; }
        /// <summary>
        /// 开始
        /// </summary>
        IForm Start();

    }
}
