/*
 * Draws a gray, flat-faced variant of the rounded combo box. The control's Region is clipped to a
 * rounded path, and each paint pass ends by covering the whole client area with a
 * white-to-light-gray gradient, then drawing the arrow glyph, the border and the current text on
 * top. FormShape and CornerRadius trace the same clamped outline for both the Region and the
 * border, and Resize rebuilds the Region at the new size. Because the gradient covers everything,
 * the closed-state text left on screen is the one drawn last in OnPaintComboButton, not the one
 * from OnPaintBackground. Enter, Leave, KeyDown and DropDownClosed only invalidate, so the border
 * color follows focus.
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

    public class MacInheritedGrayDropDown : ComboBox
    {
        #region Protected Properties
            /// <summary>
            /// Each read returns a newly built closed path that the caller must dispose. Four
            /// quarter arcs, each CornerRadius wide and high, sit in the corners clockwise from the
            /// top-left, and the path fills in the straight edges between them.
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
                        // On failure the partial path is released and an empty GraphicsPath is
                        // returned, so the Region and border code still get a path object.
                        gp?.Dispose();
                    }

                    return new GraphicsPath();
                }
            }

            [Bindable(true), Category("Appearance"), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int CornerRadius
            {
                // Clamps the stored radius to the inner area after removing the border on each
                // side. Example: a stored 50 on a 120x21 control gives an inner 116x17 and returns
                // 17, while a stored 5 on a 40x30 control is kept as 5. Zero or a negative stored
                // value always returns 1, since that check comes last.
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
                    // The new radius affects the next paint only. The Region keeps its corners
                    // until Resize rebuilds it.
                    _cornerRadius = value;
                    this.Invalidate();
                }
            }
        #endregion

        #region Private Variables
            int _cornerRadius   = 10;
            /// <summary>
            /// Pen width for the outline and the inset used by the radius clamp; it also gates the
            /// border-and-text block in OnPaintComboButton.
            /// </summary>
            int _borderWidth    = 2;
            /// <summary>
            /// Right-hand space kept clear of text; OnPaintBackground subtracts it plus 10, while
            /// the final text pass subtracts only this.
            /// </summary>
            int _downyButtonWidth = 20;
            /// <summary>
            /// Horizontal text offset shared by list items and the closed text, fixed at
            /// construction.
            /// </summary>
            int TextIndent;
            /// <summary>
            /// An empty flag set that the constructor ORs styles into before applying them.
            /// </summary>
            private ControlStyles styleTrue = new ControlStyles();
            private System.Drawing.Color BorderColor = System.Drawing.Color.DarkGray;
        #endregion

        #region Constructor
            public MacInheritedGrayDropDown()
            {
                // Derived from the radius as clamped at construction time; an unclamped 10 gives
                // 3.
                TextIndent = CornerRadius / 3;

                // UserPaint makes the control call OnPaint for its face, and FixedHeight keeps the
                // height from being changed by layout.
                styleTrue |= ControlStyles.UserPaint;
                styleTrue |= ControlStyles.ResizeRedraw;
                styleTrue |= ControlStyles.FixedHeight;
                styleTrue |= ControlStyles.DoubleBuffer;
                SetStyle(styleTrue, true);
                // Initial rounded clip, built before the Resize handler exists, so a size change
                // before InitializeComponent runs would not rebuild it.
                Region = new System.Drawing.Region(FormShape);

                this.InitializeComponent();
            }

            private void InitializeComponent()
            {
                this.SuspendLayout();
                // 
                // MacInheritedGrayDropDown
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
            protected override void OnPaint(PaintEventArgs e)
            {
                // OnPaintComboButton fills the whole client area with the gradient after this text
                // is drawn. It then redraws the border and the text on top.
                base.OnPaint(e);
                OnPaintBackground(e);
                OnPaintComboButton(e);
            }

            /// <summary>
            /// Owner-draw callback for list rows. Selected rows draw their text in BackColor over
            /// the highlight painted by DrawBackground, and unlike the other variant no focus
            /// rectangle is drawn. Rows with index -1 get only the background.
            /// </summary>
            protected override void OnDrawItem(DrawItemEventArgs e)
            {
                base.OnDrawItem(e);

                e.DrawBackground();

                if (e.Index != -1)
                {
                    if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                    {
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
            /// This override does not call base.OnPaintBackground. It draws only the selected
            /// item's text, with a menu-highlight fill when the control is focused and enabled, and
            /// nothing at all when SelectedIndex is -1.
            /// </summary>
            protected override void OnPaintBackground(PaintEventArgs pevent)
            {
                Graphics g = pevent.Graphics;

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
                        // and 15 high.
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
            /// Runs last in each paint pass. The arrow brush uses ForeColor, or gray when disabled,
            /// and the same color is reused for the final text.
            /// </summary>
            private void OnPaintComboButton(PaintEventArgs e)
            {
                Color forecolor = this.Enabled ? this.ForeColor : System.Drawing.Color.Gray;

                using (SolidBrush brush500 = new SolidBrush(forecolor))
                {
                    Rectangle r = new Rectangle();
                    // The gradient covers the whole client area from its top-left corner. It
                    // paints over the text and the focus highlight drawn in OnPaintBackground.
                    r.X = 0;
                    r.Y = 0;
                    r.Width = this.ClientRectangle.Width;
                    r.Height = this.ClientRectangle.Height;

                    using (LinearGradientBrush brush = new LinearGradientBrush(r, Color.White, Color.LightGray, LinearGradientMode.Vertical))
                    {
                        e.Graphics.FillRectangle(brush, r);
                    }

                    using (Font drawFont = new Font("Marlett", 9.75F, FontStyle.Bold, GraphicsUnit.Point, 2))
                    {
                        // Marlett symbol-font glyph at a fixed 21 pixels from the right edge, one
                        // pixel lower than in the other combo variant.
                        e.Graphics.DrawString("u", drawFont, brush500, new PointF(this.Width - 21, 4));
                    }                    
                }

                // The border and the final text below are drawn only while _borderWidth is above
                // 0; no shown code changes it from 2.
                if (_borderWidth > 0)
                {
                    // Draw outer border over combo box
                    int iPenwidth = _borderWidth;
                    System.Drawing.Color brshcolor = BorderColor;
                    // A focused control gets the inactive-caption gradient color; Enter and Leave
                    // invalidate so the swap is repainted.
                    if (Focused)
                    {
                        brshcolor = SystemColors.GradientInactiveCaption;
                    }

                    using (SolidBrush brush = new SolidBrush(brshcolor))
                    {
                        using (Pen borderpen = new Pen(brush, iPenwidth))
                        {
                            // The path from FormShape is new on each read and is disposed once it
                            // has been stroked.
                            using (GraphicsPath path = FormShape)
                            {
                                e.Graphics.DrawPath(borderpen, path);
                            }
                        }
                    }

                    using (var format = new StringFormat())
                    {
                        // position text should show in combox
                        format.Trimming = StringTrimming.Character;
                        format.Alignment = StringAlignment.Near;
                        format.LineAlignment = StringAlignment.Center;
                        format.FormatFlags = StringFormatFlags.LineLimit;

                        // This text is drawn in the plain fore color whether or not an item is
                        // selected, and with no focus highlight. A 120-wide control gives a 100-wide
                        // text box.
                        var textRectangle = this.ClientRectangle;
                        textRectangle.X = TextIndent;
                        textRectangle.Y = 3;
                        // Only the button width is removed here, not the extra 10 used in
                        // OnPaintBackground, so this pass lays text across a 10-pixel-wider box.
                        textRectangle.Width -= _downyButtonWidth;
                        textRectangle.Height -= textRectangle.Y * 2;

                        using (var brush = new SolidBrush(forecolor))
                        {
                            e.Graphics.DrawString(this.Text, this.Font, brush, new RectangleF(textRectangle.X, textRectangle.Y, textRectangle.Width, textRectangle.Height), format);
                        }
                    }
                }
            }
        #endregion

        #region Private Functions
            private void ComboBoxControl1_Resize(System.Object sender, EventArgs e)
            {
                // Recreates the clip for the new size so the rounded outline keeps matching the
                // control.
                Region = new System.Drawing.Region(FormShape);
            }

            private void MacInheritedComboBoxControl_DropDownClosed(object sender, EventArgs e)
            {
                // Repaint after the list closes so the face shows the newly chosen text.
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
