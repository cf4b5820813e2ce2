namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 容器接口 
    /// </summary>
    public interface IContainer
    {
        /// <summary>
        /// 清空容器
        /// </summary>
        void Clear();
    }
}
