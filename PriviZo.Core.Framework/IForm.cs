namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 窗体接口: what IIcon.Start opens
    /// </summary>
    public interface IForm
    {
    }
}
