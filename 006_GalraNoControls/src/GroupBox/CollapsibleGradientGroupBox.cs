using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Controls.Drawing;

namespace GalraNo.Controls.GroupBox {
	public partial class CollapsibleGradientGroupBox : GradientGroupBox {
		#region Properties        
        /// <summary>
        /// The gradient used in drawing the collapse button in the titlebar.
        /// </summary>
        [Category("Custom Options"), Description("The gradient used in drawing the collapse button in the titlebar."), Bindable(true)]
        public DrawGradient CollapseButtonGradient { get; set; }

        /// <summary>
        /// The bounding rectangle of the collapse button
        /// </summary>
        private Rectangle ButtonBounds { get; set; }



        private List<Control> HiddenControls { get; set; }
        /// <summary>
        /// Collapsed state is encoded solely by HiddenControls being non-null; an empty list still
        /// counts as collapsed.
        /// </summary>
        private Boolean Collapsed {
            get {
                return (HiddenControls != null);
            }
        }
        private Int32 FullHeight { get; set; }
		#endregion

		#region Constructor
		public CollapsibleGradientGroupBox() : base() {
			InitializeComponent();

            CollapseButtonGradient = new DrawGradient();
            CollapseButtonGradient.ColorBegin = Color.DarkGray;
            CollapseButtonGradient.ColorEnd = Color.Silver;
            CollapseButtonGradient.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal;
            CollapseButtonGradient.MatchParentSize = false;
            CollapseButtonGradient.NGBorder = NGBorderStyles.ReverseGradient;
            CollapseButtonGradient.NGBorderBeginColor = Color.Black;
            CollapseButtonGradient.NGBorderWidth = 1;
            CollapseButtonGradient.RoundedEdgeRadius = 0;
            CollapseButtonGradient.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            CollapseButtonGradient.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            CollapseButtonGradient.SpectrumCentering = SpectrumTypes.Custom;
            MouseClick += new MouseEventHandler(CollapsibleGradientGroupBox_MouseClick);
		}
		#endregion Constructor

		#region EventHandlers
        /// <summary>
        /// Respond to a mouse click on the groupbox.  If the click is within the ButtonBounds -
        /// the button that collapses the groupbox - we collapse the groupbox, otherwise we ignore.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CollapsibleGradientGroupBox_MouseClick(object sender, MouseEventArgs e) {
            // Clicks outside the button are ignored, including clicks elsewhere in the titlebar.
            if(ButtonBounds.Contains(e.Location)) {
                ToggleCollapse();
            }
        } 
        #endregion       


		#region Public and Protected Methods
        /// <summary>
        /// This method collapses the gradient groupbox so that only the titlebar is displayed,
        /// or expands it again when it is already collapsed.
        /// When collapsing, all child controls are removed from its Controls collection.
        /// </summary>
        private void ToggleCollapse() {
            if(Collapsed) {
                foreach(Control c in HiddenControls) {
                    Controls.Add(c);
                }
                // Clearing the list is what marks the panel as expanded again, so it must happen
                // on every expand.
                HiddenControls = null;
                Height = FullHeight;
            }
            else {
                // Remembered so expanding restores the exact height the panel had before
                // collapsing; a resize made while collapsed is overwritten on expand.
                FullHeight = Height;
                HiddenControls = new List<Control>();
                // Children are copied to a separate list before Controls.Clear(), because the
                // collection cannot be changed while it is being enumerated.
                foreach(Control c in Controls) {
                    HiddenControls.Add(c);
                }
                Controls.Clear();
                // Collapsed height keeps the titlebar, its shadow and one extra pixel. Example:
                // titlebar 20, shadow 3 gives a height of 24.
                Height = TitlebarHeight + ShadowOffset + 1;
            }
            Refresh();
        }
		#endregion

        #region Painting        
        protected override void OnPaint(PaintEventArgs pe) {
            if(ShowTitlebar) {
                Int32 titlebarHeight = CalculateTitlebarHeight(pe.Graphics);
                // ButtonBounds is recomputed on every paint, so clicks only hit the button after
                // the titlebar has been painted at least once.
                Point location = new Point(2, 2);
                // The button is a square inset 2 pixels on each side. Example: titlebar 24 gives a
                // 20x20 button at (2,2).
                Size size = new Size(titlebarHeight - 4, titlebarHeight - 4);
                ButtonBounds = new Rectangle(location, size);
                // Shifts the title text right by the button width so the two don't overlap.
                TitleOffset = ButtonBounds.Width;
                // We need to call base.OnPaint() to draw the base and the titlebar - the gradients used below will 
                // be lost if OnPaint is called after DrawGradient
                base.OnPaint( pe );                

                // Draw the collapse button, which will appear as a minus sign inside a square or 
                // a plus sign inside a square when collapsed.                
                DrawGradient(pe, CollapseButtonGradient, ButtonBounds);                

                // Calculate the inset horizontal distance of the '-' from the button's border
                Int32 h = (Int32)(ButtonBounds.Width * 0.6f);
                // The line spans 60% of the width, centred. Example: width 20 gives h 12 and inset
                // 4, so the line runs from x 6 to 18.
                Int32 inset = (ButtonBounds.Width - h) / 2;

                // Determine the position of the '-' in the buttom, then add it to the titlebar
                Int32 top = ButtonBounds.Location.Y + (ButtonBounds.Height / 2);
                Point p1 = new Point(ButtonBounds.Left + inset, top);
                Point p2 = new Point(ButtonBounds.Right - inset, top);
                pe.Graphics.DrawLine(Pens.White, p1, p2);

                // If this GroupBox is collapsed, we need to add the '|' to the button-
                // This transforms the button from a '-' to a '+'
                if(Collapsed) {
                    // calculate the middle of the button's width
                    Int32 left = ButtonBounds.Location.X + (ButtonBounds.Width / 2);
                    // calculate the vertical position
                    Point p3 = new Point(left, ButtonBounds.Top + inset);
                    // Reuses the horizontal inset so the vertical stroke matches the '-' length
                    // and forms a symmetric '+'.
                    Point p4 = new Point(left, ButtonBounds.Bottom - inset);
                    // Draw the vertical line
                    pe.Graphics.DrawLine(Pens.White, p3, p4);
                }
            } else {
                // Without a titlebar there is no button; ButtonBounds keeps its last value.
                base.OnPaint(pe);
            }
        }
		#endregion
	}
}
