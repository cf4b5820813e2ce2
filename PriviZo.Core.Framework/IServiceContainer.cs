using System;

namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 服务容器
    /// </summary>
    public interface IServiceContainer : IContainer
    {
        /// <summary>
        /// 注册服务
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="impl"></param>
        bool Register<T>(IService impl) where T : IService;
        /// <summary>
        /// 服务是否注册
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        bool Exist<T>() where T : IService;
        /// <summary>
        /// 获取服务
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        T GetService<T>() where T : IService;

        /// <summary>
        /// 获取服务
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        IService this[Type key] { get; }
        /// <summary>
        /// 获取服务列表
        /// </summary>
        /// <returns></returns>
        IService[] GetAllService();
    }
}
