using System;

namespace GalraNo.Controls.Toolbars
{
    /// <summary>
    /// Enumeration - Docking locations
    /// </summary>
    public enum DockLocation : byte
    {
        /// <summary>
        /// These are sequential values, not bits, so they cannot be combined. Zero is not a member,
        /// so default(DockLocation) has no name.
        /// </summary>
        Top = 0x01,
        Left = 0x02,
        Bottom = 0x03,
        Right = 0x04,
        Floating = 0x05
    }//end enum DockLocation

    /// <summary>
    /// Enumeration - Allowed docking locations
    /// </summary>
    [Flags]
    public enum AllowedDockLocation : byte
    {
        /// <summary>
        /// One bit per location. The numbers do not line up with DockLocation: Bottom is 3 there
        /// but 4 here.
        /// </summary>
        Top = 0x01,
        Left = 0x02,
        Bottom = 0x04,
        Right = 0x08,
        Floating = 0x10
    }//end enum AllowedDockLocation

    /// <summary>
    /// Enumeration - Allowed borders
    /// </summary>
    [Flags]
    public enum AllowedBorders
    {
        None = 0x00,
        Top = 0x01,
        Left = 0x02,
        Bottom = 0x04,
        Right = 0x08,
        /// <summary>
        /// 0x0F is Top | Left | Bottom | Right.
        /// </summary>
        All = 0x0F
    }//end enum AllowedBorders
}//end namespace GalraNo.Controls.Toolbars
