/*
 * Draws a combo box with rounded corners entirely by hand. The control's window Region is clipped
 * to a rounded path, and each paint pass draws the selected text, then a gradient button strip
 * with an arrow glyph, then a border traced along the same path. FormShape builds that path from
 * CornerRadius, which clamps the stored radius to the control's size, and Resize rebuilds the
 * Region so the clip follows the new size. Focus changes both the text highlight and the border
 * color, so the Enter, Leave, KeyDown and DropDownClosed handlers only invalidate to force a
 * repaint in the new state.
 */
#pragma warning disable S3885 // "Assembly.Load" should be used
namespace GalraNo.Controls.MacControls
{
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using System.ComponentModel;
    using System.Reflection;
    using System.Drawing;
    using System;

    public class MacInheritedComboBox: ComboBox
    {
        #region Protected Properties
            /// <summary>
            /// Builds a new closed rounded-rectangle path over the full control bounds on every
            /// read, and the caller owns it. Each AddArc takes CornerRadius as the arc's width and
            /// height, so the visible curve radius is half that value. The arcs run clockwise from
            /// the top-left, GraphicsPath joins consecutive arcs with straight edges, and
            /// CloseFigure adds the left edge.
            /// </summary>
            protected GraphicsPath FormShape
            {
                get
                {
                    GraphicsPath gp = null;
                    try
                    {
                        gp = new System.Drawing.Drawing2D.GraphicsPath();
                        RectangleF rect = new RectangleF(0, 0, Width, Height);
                        gp.AddArc(rect.Left, rect.Top, CornerRadius, CornerRadius, 180, 90);
                        gp.AddArc(rect.Right - CornerRadius, rect.Top, CornerRadius, CornerRadius, 270, 90);
                        gp.AddArc(rect.Right - CornerRadius, rect.Bottom - CornerRadius, CornerRadius, CornerRadius, 0, 90);
                        gp.AddArc(rect.Left, rect.Bottom - CornerRadius, CornerRadius, CornerRadius, 90, 90);
                        gp.CloseFigure();
                        return gp;
                    }
                    catch (Exception)
                    {
                        // If building the path throws, the partly built path is released and an
                        // empty path is returned in its place, so callers still receive a path
                        // object.
                        gp?.Dispose();
                    }

                    return new GraphicsPath();
                }
            }

            [Bindable(true), Category("Appearance"), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int CornerRadius
            {
                // Returns the stored radius clamped to the area inside the border on both axes.
                // Example: a stored 30 on a 120x21 control gives an inner 116x17, so 17 is
                // returned, while a stored 10 on the same control is kept. A stored value of zero
                // or less becomes 1, and because that check runs after the clamp it takes
                // precedence.
                get
                {
                    int iRadius = _cornerRadius;
                    int iWidth = Width - _borderWidth * 2;
                    int iHeight = Height - _borderWidth * 2;

                    if (_cornerRadius > iHeight || _cornerRadius > iWidth)
                    {
                        iRadius = Math.Min(iHeight, iWidth);
                    }

                    if (_cornerRadius <= 0)
                    {
                        iRadius = 1;
                    }

                    return iRadius;
                }
                set
                {
                    // Only the stored value and a repaint change here. The Region is built only in
                    // the constructor and on Resize, so the clip keeps its old corners until the
                    // next size change.
                    _cornerRadius = value;
                    this.Invalidate();
                }
            }
        #endregion

        #region Private Variables
            int _cornerRadius   = 10;
            /// <summary>
            /// Border pen width, also subtracted twice from width and height when clamping the
            /// radius; at 0 no border is drawn.
            /// </summary>
            int _borderWidth    = 2;
            /// <summary>
            /// Width reserved for the button strip at the right; it places the strip and shortens
            /// the text area.
            /// </summary>
            int _downyButtonWidth = 20;
            /// <summary>
            /// Left offset for text, set once in the constructor and not recalculated when the
            /// radius or size changes.
            /// </summary>
            int TextIndent;
            private ControlStyles styleTrue = new ControlStyles();
            private System.Drawing.Color BorderColor = System.Drawing.Color.DarkGray;
        #endregion

        #region Constructor
            public MacInheritedComboBox()
            {
                // Uses the clamped radius at the construction size. With both sides at least 14
                // pixels the radius stays 10, which gives 3 by integer division.
                TextIndent = CornerRadius / 3;

                // UserPaint routes drawing through OnPaint so the custom drawing replaces the
                // native look, and ResizeRedraw repaints on every size change.
                styleTrue |= ControlStyles.UserPaint;
                styleTrue |= ControlStyles.ResizeRedraw;
                styleTrue |= ControlStyles.FixedHeight;
                styleTrue |= ControlStyles.DoubleBuffer;
                SetStyle(styleTrue, true);
                // Clips the window to the rounded shape at its initial size, so pixels outside the
                // path are neither shown nor receive mouse input.
                Region = new System.Drawing.Region(FormShape);

                this.InitializeComponent();
            }

            private void InitializeComponent()
            {
                this.SuspendLayout();
                // 
                // MacInheritedComboBox
                // 
                this.DropDownClosed += new System.EventHandler(MacInheritedComboBoxControl_DropDownClosed);
                this.Enter += new System.EventHandler(MacInheritedComboBoxControl_Enter);
                this.KeyDown += new System.Windows.Forms.KeyEventHandler(MacInheritedComboBoxControl_KeyDown);
                this.Leave += new System.EventHandler(MacInheritedComboBoxControl_Leave);
                this.Resize += new System.EventHandler(ComboBoxControl1_Resize);
                this.ResumeLayout(false);
            }
        #endregion

        #region Protected Overridded Functions
            /// <summary>
            /// Text is drawn first, then the button strip and border on top, so the border overlays
            /// anything painted near the edges.
            /// </summary>
            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                OnPaintBackground(e);
                OnPaintComboButton(e);
            }

            /// <summary>
            /// Runs for each list item when the combo box is owner-drawn. DrawBackground paints the
            /// selection highlight, and selected text then uses BackColor to contrast with it while
            /// other items use ForeColor. An index of -1 gets only the background.
            /// </summary>
            protected override void OnDrawItem(DrawItemEventArgs e)
            {
                base.OnDrawItem(e);

                e.DrawBackground();

                if (e.Index != -1)
                {
                    if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                    {
                        e.DrawFocusRectangle();
                        using (SolidBrush brush = new SolidBrush(this.BackColor))
                        {
                            e.Graphics.DrawString(Items[e.Index].ToString(), this.Font, brush, new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
                        }
                    }
                    else
                    {
                        using (SolidBrush brush = new SolidBrush(this.ForeColor))
                        {
                            e.Graphics.DrawString(Items[e.Index].ToString(), this.Font, brush, new Point(e.Bounds.Left + TextIndent, e.Bounds.Top));
                        }
                    }
                }
            }

            /// <summary>
            /// Draws the closed combo's text only when an item is selected; with SelectedIndex -1
            /// only the base background is painted. When focused and enabled, the text area is
            /// filled with the menu highlight color and the text switches to BackColor. A disabled
            /// control draws its text in gray.
            /// </summary>
            protected override void OnPaintBackground(PaintEventArgs pevent)
            {
                Graphics g = pevent.Graphics;
                base.OnPaintBackground(pevent);

                Color forcolor = this.Enabled ? this.ForeColor : System.Drawing.Color.Gray;
                if (this.SelectedIndex != -1)
                {
                    using (var format = new StringFormat())
                    {
                        // position text should show in combox
                        format.Trimming = StringTrimming.Character;
                        format.Alignment = StringAlignment.Near;
                        format.LineAlignment = StringAlignment.Center;
                        format.FormatFlags = StringFormatFlags.LineLimit;

                        // Example: a 120x21 control gives a text box starting at y 3 that is 90 wide
                        // and 15 high. That leaves 30 pixels for the button and a gap.
                        var textRectangle = this.ClientRectangle;
                        textRectangle.X = TextIndent;
                        textRectangle.Y = 3;
                        textRectangle.Width -= _downyButtonWidth + 10;
                        textRectangle.Height -= textRectangle.Y * 2;

                        if (this.Focused && this.Enabled)
                        {
                            using (var sb = new SolidBrush(SystemColors.MenuHighlight))
                            {
                                g.FillRectangle(sb, textRectangle);
                            }
                            forcolor = this.BackColor;
                        }

                        using (var sb = new SolidBrush(forcolor))
                        {
                            g.DrawString(this.Text, this.Font, sb, new RectangleF(textRectangle.X, textRectangle.Y, textRectangle.Width, textRectangle.Height), format);
                        }
                    }
                }
            }
        #endregion

        #region Private Functions        
            /// <summary>
            /// Paints the right-hand button strip, its divider, the arrow glyph and the rounded
            /// border. Example: on a 120-wide control the strip starts at x 96 (120 - (20 + 2 * 2))
            /// and is 100 wide (120 - 20); anything beyond the client area is not visible.
            /// </summary>
            private void OnPaintComboButton(PaintEventArgs e)
            {
                Color forecolor = this.Enabled ? this.ForeColor : System.Drawing.Color.Gray;

                // draw rectange part for button part 
                System.Drawing.Rectangle r = new System.Drawing.Rectangle();
                r.X = this.ClientRectangle.Right - (_downyButtonWidth + _borderWidth * 2);
                r.Y = this.ClientRectangle.Top;
                r.Width = this.ClientRectangle.Width - _downyButtonWidth;
                r.Height = this.ClientRectangle.Height;

                using (LinearGradientBrush brush = new LinearGradientBrush(r, Color.LightGray, Color.WhiteSmoke, LinearGradientMode.Vertical))
                {
                    e.Graphics.FillRectangle(brush, r);
                }

                // draw left border
                using (Pen borderpen = new Pen(BorderColor, 1.0f))
                {
                    // One-pixel divider at the strip's left edge, inset one pixel from the top and
                    // bottom.
                    e.Graphics.DrawLine(borderpen, r.X, 1, r.X, r.Height - 1);
                }

                // draw button arrow
                using (SolidBrush brush500 = new SolidBrush(forecolor))
                {
                    // The arrow is a glyph from the Marlett symbol font (charset 2), placed a
                    // fixed 21 pixels in from the right edge rather than relative to the strip.
                    using (Font drawFont = new Font("Marlett", 9.75F, FontStyle.Bold, GraphicsUnit.Point, 2))
                    {
                        e.Graphics.DrawString("u", drawFont, brush500, new PointF(this.Width - 21, 3));
                    }                    
                }

                if (_borderWidth > 0)
                {
                    // Draw outer border over combo box
                    int iPenwidth = _borderWidth;
                    System.Drawing.Color brshcolor = BorderColor;
                    // While focused, the border uses the inactive-caption gradient color; the
                    // Enter and Leave handlers invalidate so the change appears.
                    if (Focused)
                    {
                        brshcolor = SystemColors.GradientInactiveCaption;
                    }

                    using (SolidBrush brush = new SolidBrush(brshcolor))
                    {
                        using (Pen borderpen = new Pen(brush, iPenwidth))
                        {
                            // FormShape returns a fresh path each time, so it is disposed here
                            // after stroking.
                            using (GraphicsPath path = FormShape)
                            {
                                e.Graphics.DrawPath(borderpen, path);
                            }
                        }
                    }
                }
            }
        #endregion

        #region Private Functions
            private void ComboBoxControl1_Resize(System.Object sender, EventArgs e)
            {
                // Rebuilds the clip for the new size so the rounded corners match it; ResizeRedraw
                // handles the repaint itself.
                Region = new System.Drawing.Region(FormShape);
            }

            private void MacInheritedComboBoxControl_DropDownClosed(object sender, EventArgs e)
            {
                // These handlers only invalidate, because the painted text, highlight and border
                // depend on selection and focus, which these events can change.
                this.Invalidate();
            }

            private void MacInheritedComboBoxControl_KeyDown(object sender, KeyEventArgs e)
            {
                this.Invalidate();
            }

        private void MacInheritedComboBoxControl_Enter(object sender, EventArgs e)
        {
            this.Invalidate();
        }

            private void MacInheritedComboBoxControl_Leave(object sender, EventArgs e)
            {
                this.Invalidate();
            }
        #endregion
    }
}
#pragma warning restore S3885 // "Assembly.Load" should be used
