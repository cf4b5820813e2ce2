namespace PriviZo.Core.Provider.UI.ImageEditor
{
    /// <summary>
    /// 调整大小方向
    /// </summary>
    public enum ResizeDirection
    {
        /// <summary>
        /// The eight compass directions run clockwise from SW at zero to W at 7; All and None
        /// follow as 8 and 9.
        /// </summary>
        SW,    // 西南 SouthWest
        S,    // 南   South
        SE,   // 东南 SouthEast
        E,    // 东   East
        NE,   // 东北 NorthEast
        N,    // 北   North
        NW,   // 西北 NorthWest
        W,     // 西   West

        All,  //  四周发生变化

        None  // 不需要调整大小
    }
}
