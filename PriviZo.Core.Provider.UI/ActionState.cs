/*
 * Four states numbered 0 to 3; UnChanged, being zero, is the default value.
 */
namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 表示Action的当前状态
    /// </summary>
    public enum ActionState
    {
        UnChanged,
        Add,
        Edit,
        Remove
    }
}
