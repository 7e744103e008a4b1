/*
 * Declares two plain enumerations: a border style with three members and a spectrum type with six.
 */
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace GalraNo.Controls.Drawing
{
    public enum NGBorderStyles
    {
        Solid,
        ReverseGradient,
        None
    }

    public enum SpectrumTypes
    {
        Linear,
        Centered,
        CenterReverse,
        CenterWide,
        Custom,
        Graduated
    }
}
