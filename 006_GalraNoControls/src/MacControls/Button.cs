namespace GalraNo.Controls.MacControls
{
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    /// <summary>
    /// Rounded button. At rest it shows a light vertical gradient inside BorderColor; under the
    /// mouse an outer band (HoverOuterStartColor to HoverOuterStopColor) and an inner gradient
    /// (HoverInnerStartColor to HoverInnerStopColor) inside BorderColorHighlight. Pressed, the
    /// inner gradient turns upside down.
    /// </summary>
    public class Button : System.Windows.Forms.Button
    {
        #region Private Variables
            private bool m_Hover;
            private bool m_Pressed;
        #endregion

        #region Constructor
            public Button()
            {
                SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.SupportsTransparentBackColor | ControlStyles.ResizeRedraw, true);
            }
        #endregion

        #region Public Properties
            public Color BorderColor { get; set; } = SystemColors.GrayText;
            public Color BorderColorHighlight { get; set; } = SystemColors.GradientInactiveCaption;
            public int BorderWidth { get; set; } = 1;
            public int BorderWidthHighlight { get; set; } = 1;
            public int CornerRadius { get; set; } = 1;
            public Color HoverInnerStartColor { get; set; } = Color.FromArgb(214, 235, 255);
            public Color HoverInnerStopColor { get; set; } = Color.FromArgb(158, 200, 240);
            public Color HoverOuterStartColor { get; set; } = Color.FromArgb(53, 147, 255);
            public Color HoverOuterStopColor { get; set; } = Color.FromArgb(224, 255, 255);
        #endregion

        #region Protected Overridded Functions
            protected override void OnMouseEnter(EventArgs e)
            {
                m_Hover = true;
                Invalidate();
                base.OnMouseEnter(e);
            }

            protected override void OnMouseLeave(EventArgs e)
            {
                m_Hover = false;
                m_Pressed = false;
                Invalidate();
                base.OnMouseLeave(e);
            }

            protected override void OnMouseDown(MouseEventArgs mevent)
            {
                m_Pressed = mevent.Button == MouseButtons.Left;
                Invalidate();
                base.OnMouseDown(mevent);
            }

            protected override void OnMouseUp(MouseEventArgs mevent)
            {
                m_Pressed = false;
                Invalidate();
                base.OnMouseUp(mevent);
            }

            protected override void OnPaint(PaintEventArgs pevent)
            {
                Graphics g = pevent.Graphics;
                base.OnPaintBackground(pevent);
                g.SmoothingMode = SmoothingMode.AntiAlias;

                bool highlight = Enabled && (m_Hover || Focused);
                int borderWidth = highlight ? BorderWidthHighlight : BorderWidth;
                Rectangle outer = new Rectangle(0, 0, Width - 1, Height - 1);
                if (outer.Width <= 2 || outer.Height <= 2)
                {
                    return;
                }

                bool hoverColors = Enabled && m_Hover;
                Rectangle inner = outer;
                if (hoverColors)
                {
                    using (GraphicsPath outerPath = RoundedRectangle.CreatePath(outer, CornerRadius))
                    using (Brush outerBrush = new LinearGradientBrush(ClientRectangle, HoverOuterStartColor, HoverOuterStopColor, LinearGradientMode.Vertical))
                    {
                        g.FillPath(outerBrush, outerPath);
                    }
                    inner.Inflate(-2, -2);
                }

                Color top = hoverColors ? HoverInnerStartColor : SystemColors.ControlLightLight;
                Color bottom = hoverColors ? HoverInnerStopColor : SystemColors.Control;
                using (GraphicsPath innerPath = RoundedRectangle.CreatePath(inner, CornerRadius))
                using (Brush innerBrush = new LinearGradientBrush(new Rectangle(inner.X, inner.Y, inner.Width + 1, inner.Height + 1),
                                                                  m_Pressed ? bottom : top, m_Pressed ? top : bottom, LinearGradientMode.Vertical))
                {
                    g.FillPath(innerBrush, innerPath);
                }

                if (borderWidth > 0)
                {
                    using (GraphicsPath borderPath = RoundedRectangle.CreatePath(outer, CornerRadius))
                    using (Pen pen = new Pen(highlight ? BorderColorHighlight : BorderColor, borderWidth))
                    {
                        pen.Alignment = PenAlignment.Inset;
                        g.DrawPath(pen, borderPath);
                    }
                }

                TextRenderer.DrawText(g, Text, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
        #endregion
    }
}
