/*
 * Two modes, Import (0, the default) and Export (1).
 */
namespace PriviZo.Core.Provider.UI.Bookmark
{
    public enum SelectorType
    {
        Import,
        Export
    }
}
