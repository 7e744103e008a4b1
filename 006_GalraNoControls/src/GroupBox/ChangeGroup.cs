using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.GroupBox
{
    /// <summary>
    /// Color scheme enumeration to determine gradients used
    /// to draw control.
    /// </summary>
    public enum EnmColorScheme
    {
        /// <summary>
        /// Members take implicit values from 0, so Purple is the default for an unset field.
        /// Inserting or reordering members changes which scheme any stored or serialized number
        /// refers to.
        /// </summary>
        Purple,
        Green,
        Yellow,
        Blue,
        LightBlue,
        Custom
    }

    /// <summary>
    /// Interface for color management.  Provides the font color.
    /// </summary>
    internal interface IFontColor
    {
        /// <summary>
        /// Font color of object.
        /// </summary>
        Color FontColor { get; set; }
    }

    /// <summary>
    /// Interface for color management.  Provides the gradient background color.
    /// </summary>
    internal interface IGradientBackgroundColor
    {
        /// <summary>
        /// Background top color in gradient from top to bottom.
        /// </summary>
        Color BackgroundTopColor { get; set; }
        /// <summary>
        /// Background bottom color in gradient from top to bottom.
        /// </summary>
        Color BackgroundBottomColor { get; set; }
    }

    /// <summary>
    /// Interface for color management.  Provides the gradient border color.
    /// </summary>
    internal interface IGradientBorderColor
    {
        /// <summary>
        /// Border top color in gradient from top to bottom.
        /// </summary>
        Color BorderTopColor {get; set;}
        /// <summary>
        /// Border bottom color in gradient from top to bottom.
        /// </summary>
        Color BorderBottomColor {get; set;}
    }

    /// <summary>
    /// Disabled color management.
    /// </summary>
    internal interface IGradientDisabledColor
    {
        /// <summary>
        /// Font color of object when disabled.
        /// </summary>
        Color DisabledFontColor { get; set; }
        /// <summary>
        /// Gradient background from top to bottom when disabled.
        /// </summary>
        Color DisabledTopColor { get; set; }
        /// <summary>
        /// Gradient background from top to bottom when disabled.
        /// </summary>
        Color DisbaledBottomColor {get;set;}
    }

    /// <summary>
    /// Color management for gradient button.
    /// </summary>
    internal interface IGradientButtonColor : IFontColor, IGradientDisabledColor, IGradientBackgroundColor, IGradientBorderColor
    {
        /// <summary>
        /// Font color when button pressed.
        /// </summary>
        Color PressedFontColor { get; set; }
        /// <summary>
        /// Default border color.  This is the cornder around the focus rectangle.
        /// </summary>
        Color DefaultBorderColor { get; set; }
    }

    /// <summary>
    /// Color management for gradient container.
    /// </summary>
    internal interface IGradientContainer : IFontColor, IGradientBackgroundColor, IGradientBorderColor
    {
        /// <summary>
        /// Color for shadow of container around border.
        /// </summary>
        Color ShadowColor { get; set; }
    }

}
