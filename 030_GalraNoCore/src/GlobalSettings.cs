using System;
using System.Drawing;

namespace GalraNo.Core
{
    /// <summary>
    /// Process-wide settings shared by the forms: the working folder and the form and list colours.
    /// The colours are this build's choice: the tree does not give them.
    /// </summary>
    public static class GlobalSettings
    {
        public static string WorkingDirectory { get; set; } = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('\\', '/');

        public static Color FormBeginColor { get; set; } = Color.White;

        public static Color FormEndColor { get; set; } = Color.FromArgb(214, 223, 247);

        public static Color ListAlternateColor { get; set; } = Color.FromArgb(238, 242, 251);
    }
}
