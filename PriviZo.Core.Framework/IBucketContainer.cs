namespace PriviZo.Core.Framework
{
    /// <summary>
    /// Holds two separate string-keyed registries, one for buckets and one for icons, so the same
    /// key may name both a bucket and an icon. Clear, inherited from IContainer, applies to the
    /// container as a whole.
    /// </summary>
    public interface IBucketContainer : IContainer
    {
        /// <summary>
        /// 注册分类
        /// </summary>
        /// <param name="key">键</param>
        /// <param name="value">分类</param>
        /// <returns></returns>
        bool RegisterBucket(string key, IBucket value);

        /// <summary>
        /// 分类是否存在
        /// </summary>
        /// <param name="key">键</param>
        /// <returns></returns>
        bool ExistBucket(string key);

        /// <summary>
        /// 获取分类
        /// </summary>
        /// <param name="key">键</param>
        /// <returns></returns>
        IBucket GetBucket(string key);

        /// <summary>
        /// 获取所有分类
        /// </summary>
        /// <returns></returns>
        IBucket[] GetAllBucket();

        /// <summary>
        /// 注册
        /// </summary>
        /// <param name="key">键</param>
        /// <param name="value">图标</param>
        /// <returns></returns>
        bool RegisterIcon(string key, IIcon value);

        /// <summary>
        /// 图标是否存在
        /// </summary>
        /// <param name="key">键</param>
        /// <returns></returns>
        bool ExistIcon(string key);

        /// <summary>
        /// 获取图标
        /// </summary>
        /// <param name="key">键</param>
        /// <returns></returns>
        IIcon this[string key] { get; }

        /// <summary>
        /// Lists the icons of one bucket; each icon names its own bucket through IIcon.Bucket
        /// rather than through the key it was registered under.
        /// </summary>
        IIcon[] GetIconList(IBucket bucket);
        /// <summary>
        /// 获取所有图标
        /// </summary>
        /// <returns></returns>
        IIcon[] GetAllIcon();
    }
}
