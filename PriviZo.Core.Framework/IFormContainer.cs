using System.Collections.Generic;

namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 窗体容器
    /// </summary>
    public interface IFormContainer : IContainer
    {
        /// <summary>
        /// 注册窗体
        /// </summary>
        /// <param name="key">窗体键</param>
        /// <param name="value">窗体接口</param>
        /// <returns></returns>
        bool Register(string key, object value);

        /// <summary>
        /// 获取窗体
        /// </summary>
        /// <param name="key">窗体键</param>
        /// <returns></returns>
        object GetForm(string key);

        /// <summary>
        /// 窗体是否存在
        /// </summary>
        /// <param name="key">窗体键</param>
        /// <returns></returns>
        bool Exist(string key);

        /// <summary>
        /// 删除窗体
        /// </summary>
        /// <param name="key">窗体键</param>
        void Remove(string key);

        /// <summary>
        /// 获取窗体
        /// </summary>
        /// <param name="key">窗体键</param>
        /// <returns></returns>
        object this[string key] { get; }

        /// <summary>
        /// 获取所有窗体
        /// </summary>
        /// <returns></returns>
        KeyValuePair<string, object>[] GetAllForm();
    }
}
