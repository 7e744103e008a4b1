namespace GalraNo.Controls.MacControls
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    /// <summary>
    /// Container with rounded corners: the control's region is cut to the rounded shape, filled
    /// with BackColor (or a vertical gradient from BackColorStart to BackColor) and outlined with
    /// BorderColor.
    /// </summary>
    public class RoundedRectangle : Panel, ISupportInitialize
    {
        #region Private Variables
            private Color m_BackColorStart = Color.Empty;
            private bool m_BackDrawGradient;
            private Color m_BorderColor = SystemColors.GrayText;
            private int m_BorderWidth = 1;
            private int m_CornerRadius;
            private bool m_Initializing;
        #endregion

        #region Constructor
            public RoundedRectangle()
            {
                SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            }
        #endregion

        #region Public Properties
            public Color BackColorStart
            {
                get { return m_BackColorStart; }
                set { m_BackColorStart = value; Invalidate(); }
            }

            public bool BackDrawGradient
            {
                get { return m_BackDrawGradient; }
                set { m_BackDrawGradient = value; Invalidate(); }
            }

            public Color BorderColor
            {
                get { return m_BorderColor; }
                set { m_BorderColor = value; Invalidate(); }
            }

            public int BorderWidth
            {
                get { return m_BorderWidth; }
                set { m_BorderWidth = value; Invalidate(); }
            }

            public int CornerRadius
            {
                get { return m_CornerRadius; }
                set { m_CornerRadius = value; UpdateRegion(); }
            }
        #endregion

        #region ISupportInitialize
            public void BeginInit()
            {
                m_Initializing = true;
            }

            public void EndInit()
            {
                m_Initializing = false;
                UpdateRegion();
            }
        #endregion

        #region Shape
            /// <summary>
            /// A rounded rectangle path; the radius shrinks to half the shorter side. The caller
            /// disposes the path.
            /// </summary>
            internal static GraphicsPath CreatePath(Rectangle rect, int cornerRadius)
            {
                GraphicsPath path = new GraphicsPath();
                int radius = Math.Min(cornerRadius, Math.Min(rect.Width, rect.Height) / 2);
                if (radius <= 0)
                {
                    path.AddRectangle(rect);
                    return path;
                }
                int diameter = radius * 2;
                path.AddArc(rect.Left, rect.Top, diameter, diameter, 180, 90);
                path.AddArc(rect.Right - diameter, rect.Top, diameter, diameter, 270, 90);
                path.AddArc(rect.Right - diameter, rect.Bottom - diameter, diameter, diameter, 0, 90);
                path.AddArc(rect.Left, rect.Bottom - diameter, diameter, diameter, 90, 90);
                path.CloseFigure();
                return path;
            }

            private void UpdateRegion()
            {
                if (m_Initializing || Width <= 0 || Height <= 0)
                {
                    return;
                }
                using (GraphicsPath path = CreatePath(new Rectangle(0, 0, Width, Height), m_CornerRadius))
                {
                    Region = new Region(path);
                }
                Invalidate();
            }
        #endregion

        #region Protected Overridded Functions
            protected override void OnSizeChanged(EventArgs e)
            {
                base.OnSizeChanged(e);
                UpdateRegion();
            }

            protected override void OnPaintBackground(PaintEventArgs e)
            {
                Rectangle rect = new Rectangle(0, 0, Width - 1, Height - 1);
                if (rect.Width <= 0 || rect.Height <= 0)
                {
                    return;
                }
                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
                using (GraphicsPath path = CreatePath(rect, m_CornerRadius))
                {
                    using (Brush brush = m_BackDrawGradient
                        ? (Brush)new LinearGradientBrush(new Rectangle(0, 0, Width, Height), m_BackColorStart, BackColor, LinearGradientMode.Vertical)
                        : new SolidBrush(BackColor))
                    {
                        e.Graphics.FillPath(brush, path);
                    }
                    if (m_BorderWidth > 0)
                    {
                        using (Pen pen = new Pen(m_BorderColor, m_BorderWidth))
                        {
                            pen.Alignment = PenAlignment.Inset;
                            e.Graphics.DrawPath(pen, path);
                        }
                    }
                }
            }
        #endregion
    }
}
