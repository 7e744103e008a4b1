namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// Enumeration representing a size (by name) that
    /// can be shown by the area header.
    /// </summary>
    public enum AreaHeaderStyle
    {
        /// <summary>
        /// Large; upwards of 40 pixels high.
        /// </summary>
        Large = 0,
        /// <summary>
        /// Small; usually no more than 15 pixels high.
        /// </summary>
        Small = 1
    }
}
