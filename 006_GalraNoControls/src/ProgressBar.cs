/*
 * Declares four enumerations for a progress bar: drawing type, fill direction, box style and text
 * rotation.
 */
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public enum NEProgressBarTypeConstants
    {
        BOX,
        GRAPHIC
    }

    public enum NEProgressBarStyleConstants
    {
        LeftToRight,
        LeftAndRight,
    }

    public enum NEProgressBarBoxStyleConstants
    {
        SolidSameSize,
        BoxAround,
        SolidBigger,
        SolidSmaller
    }

    /// <summary>
    /// Left is value zero, so it is the default.
    /// </summary>
    public enum PrgRotateText
    {
        Left,
        Right,
        None
    }
}
