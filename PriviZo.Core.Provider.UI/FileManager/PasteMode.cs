namespace PriviZo.Core.Provider.UI.FileManager
{
    /// <summary>
    /// 粘贴模式
    /// </summary>
    public enum PasteMode
    {
        /// <summary>
        /// Three values numbered 0 to 2; Copy, being zero, is the default mode.
        /// </summary>
        Copy,
        Cut,
        Path
    }
}
