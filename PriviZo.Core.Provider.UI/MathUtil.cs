namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Static class with no members; it cannot be instantiated or inherited.
    /// </summary>
    public static class MathUtil
    {
    }
}
