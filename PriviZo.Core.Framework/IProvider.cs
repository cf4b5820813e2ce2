namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 对象接口: the mark of an object held by the IProviderContainer
    /// </summary>
    public interface IProvider
    {
    }
}
