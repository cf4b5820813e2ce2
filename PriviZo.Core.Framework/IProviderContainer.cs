using System;

namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 对象容器
    /// </summary>
    public interface IProviderContainer : IContainer
    {
        /// <summary>
        /// 注册对象
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="impl"></param>
        bool Register<T>(IProvider impl) where T : IProvider;
        /// <summary>
        /// 对象是否注册
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        bool Exist<T>() where T : IProvider;
        /// <summary>
        /// 获取对象
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        T GetProvider<T>(IApplication application) where T : IProvider;
        /// <summary>
        /// 获取对象
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        IProvider this[Type key] { get; }
        /// <summary>
        /// 获取对象列表
        /// </summary>
        /// <returns></returns>
        IProvider[] GetAllProvider();
    }
}
