namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 框架接口
    /// </summary>
    public interface IApplication
    {
        /// <summary>
        /// 服务容器
        /// </summary>
        IServiceContainer ServiceContainer { get; }
        /// <summary>
        /// 对象容器
        /// </summary>
        IProviderContainer ProviderContainer { get; }
        /// <summary>
        /// 窗体容器
        /// </summary>
        IFormContainer FormContainer { get; }
        /// <summary>
        /// 桌面类/核心板
        /// </summary>
        IDeskTop DeskTop { get; }
        /// <summary>
        /// 分类容器
        /// </summary>
        IBucketContainer BucketContainer { get; }

        #region 方法

        /// <summary>
        /// 获取服务
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        T GetService<T>() where T : IService;
        /// <summary>
        /// 获取对象
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        T GetProvider<T>() where T : IProvider;
        /// <summary>
        /// 初始化核心板
        /// </summary>
        /// <returns></returns>
        bool ApplicationInit();
        /// <summary>
        /// 退出核心板 
        /// </summary>
        void ApplicationExit();
        /// <summary>
        /// 终止核心板 
        /// </summary>
        void Terminate();
        #endregion
    }
}
