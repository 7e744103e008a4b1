using System;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.Util.Troubleshoot;

namespace GalraNo.Controls.Buttons
{
    /// <summary>
    /// Draws a drop-down arrow at the right edge while Menu is set. A left press on the arrow opens
    /// the menu and suppresses Click; a press anywhere else acts as a normal click.
    /// </summary>
    public class MenuButton : Button
    {
        #region properties

        [DefaultValue(null)]
        public ContextMenuStrip Menu { get; set; }

        [DefaultValue(false)]
        public bool ShowMenuUnderCursor { get; set; }

        [DefaultValue(null)]
        public string ToolTipText { get; set; }

        [DefaultValue(null)]
        public string DropDownToolTipText { get; set; }

        #endregion

        #region local variables
        private ValidatedToolTip _toolTip;
        private IContainer components;
        /// <summary>
        /// Only OnPaint sets this. Until the first paint it is empty, so no point counts as being
        /// on the arrow.
        /// </summary>
        private System.Drawing.Rectangle _arrowRect = System.Drawing.Rectangle.Empty;
        private System.Drawing.Point _mouseLocation = System.Drawing.Point.Empty;
        #endregion

        #region constructor
        /// <summary>
        /// default constructor
        /// </summary>
        public MenuButton()
        {
            InitializeComponent();
        }
        #endregion

        #region methods events
        /// <summary>
        /// Raises the <see cref="Control.MouseMove"/> event.
        /// </summary>
        /// <param name="e">A <see cref="MouseEventArgs"/> that contains the event data.</param>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // decide which tooltip to display
            if (Menu != null && Menu.Enabled && _arrowRect.Contains(e.Location))
                _toolTip.SetToolTip(this, DropDownToolTipText);
            else
                _toolTip.SetToolTip(this, ToolTipText);
        }

        /// <summary>
        /// Raises the <see cref="Control.MouseDown"/> event.
        /// </summary>
        /// <param name="e">A <see cref="MouseEventArgs"/> that contains the event data.</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Reset on every press, so that a press off the arrow, or with no enabled menu, lets
            // the following Click through. The point (0,0) lies outside the arrow area while the
            // button is wider than 15 pixels.
            _mouseLocation = System.Drawing.Point.Empty;
            if (Menu != null && Menu.Enabled)
            {
                if (e.Button == MouseButtons.Left)
                {
                    _mouseLocation = e.Location;
                    // The menu opens either at the press point or just below the bottom-left
                    // corner.
                    System.Drawing.Point menuLocation = (ShowMenuUnderCursor) ? e.Location : new System.Drawing.Point(0, this.Height);
                    // toggling
                    if (_arrowRect.Contains(e.Location))
                        Menu.Show(this, menuLocation);
                }
            }
        }

        /// <summary>
        /// Raises the <see cref="Control.Click"/> event.
        /// </summary>
        /// <param name="e">An <see cref="EventArgs"/> that contains the event data. </param>
        /// <remarks>
        /// When overriding <see cref="OnClick"/> in a derived class, be 
        /// sure to call the base class's <see cref="OnClick"/> method so that registered delegates 
        /// receive the event.
        /// </remarks>
        protected override void OnClick(EventArgs e)
        {
            // Check if the arrow rect contains MouseDown location;
            // if so, the menu was displayed and the event isn't forwarded
            if (!_arrowRect.Contains(_mouseLocation))
            {
                // Decided by the last left press only, since OnMouseDown stores that location.
                base.OnClick(e);
            }
        }

        /// <summary>
        /// Raises the <see cref="Control.Paint"/> event.
        /// </summary>
        /// <param name="e">A <see cref="PaintEventArgs"/> that contains the event data.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            if (Menu != null)
            {
                // draw the arrow
                int cx = this.ClientRectangle.Width - 14;
                // Example: with a 100x30 client area, cx is 86 and cy is 14, giving the triangle
                // (86,14), (93,14), (89,18).
                int cy = this.ClientRectangle.Height / 2 - 1;

                // store the rect of the arrow in local var
                _arrowRect = this.ClientRectangle;
                // The arrow area starts one pixel left of the triangle, x 85 in that example, and
                // runs to the right edge at full height.
                _arrowRect.X = cx - 1;
                // Greyed when either the button or its menu is disabled.
                System.Drawing.Brush brush = (this.Enabled && Menu.Enabled) ? System.Drawing.SystemBrushes.ControlText : System.Drawing.SystemBrushes.ButtonShadow;
                System.Drawing.Point[] pts = { new System.Drawing.Point(cx, cy), new System.Drawing.Point(cx + 7, cy), new System.Drawing.Point(cx + 3, cy + 4) };
                e.Graphics.FillPolygon(brush, pts);
            }
        }
        #endregion

        /// <summary>
        /// Creates the components used by the button
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            _toolTip = new ValidatedToolTip(components);
            this.SuspendLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Disposes any resources used to render the window
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    // The container owns the tooltip, so disposing it disposes the tooltip too.
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
    }
}
