/*
 * Label that paints normally while enabled, but when disabled draws its own text with TextRenderer
 * instead of leaving it to the base painting. That text uses the label's ForeColor and BackColor,
 * with TextAlign, RightToLeft and AutoEllipsis turned into TextFormatFlags.
 */
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public class AlwaysEnabledLabel : Label
    {
        public AlwaysEnabledLabel()
        {
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (this.Enabled)
            {
                base.OnPaint(e);
                return;
            }

            // Default is top-left, and it is also kept if TextAlign matches none of the nine cases
            // below.
            TextFormatFlags flags = TextFormatFlags.Default;

            // Top and Left need no flag because they are the default, so each case adds only the
            // non-default parts, e.g. MiddleRight becomes Right | VerticalCenter.
            if (TextAlign == System.Drawing.ContentAlignment.BottomCenter) { flags = TextFormatFlags.Bottom | TextFormatFlags.HorizontalCenter; }
            else if (TextAlign == System.Drawing.ContentAlignment.BottomLeft) { flags = TextFormatFlags.Bottom; }
            else if (TextAlign == System.Drawing.ContentAlignment.BottomRight) { flags = TextFormatFlags.Bottom | TextFormatFlags.Right; }
            else if (TextAlign == System.Drawing.ContentAlignment.MiddleCenter) { flags = TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter; }
            else if (TextAlign == System.Drawing.ContentAlignment.MiddleLeft) { flags = TextFormatFlags.VerticalCenter; }
            else if (TextAlign == System.Drawing.ContentAlignment.MiddleRight) { flags = TextFormatFlags.Right | TextFormatFlags.VerticalCenter; }
            else if (TextAlign == System.Drawing.ContentAlignment.TopCenter) { flags = TextFormatFlags.HorizontalCenter; }
            else if (TextAlign == System.Drawing.ContentAlignment.TopLeft) { flags = TextFormatFlags.Default; }
            else if (TextAlign == System.Drawing.ContentAlignment.TopRight) { flags = TextFormatFlags.Right; }

            if (this.RightToLeft == RightToLeft.Yes)
            {
                flags |= TextFormatFlags.RightToLeft;
            }

            if (this.AutoEllipsis)
            {
                flags |= TextFormatFlags.WordEllipsis;
            } 
            // WordBreak is always added, so long text wraps inside ClientRectangle instead of
            // running past it.
            flags |= TextFormatFlags.WordBreak;

            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, BackColor, flags);
        }
    }
}
