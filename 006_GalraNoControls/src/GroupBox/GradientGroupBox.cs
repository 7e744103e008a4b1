using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using GalraNo.Controls.Drawing;

namespace GalraNo.Controls.GroupBox {
	/// <summary>
	/// Group box painted with gradients: a shadow ShadowOffset pixels down and right, a body
	/// from BackgroundTopColor to BackgroundBottomColor inside a border from BorderTopColor to
	/// BorderBottomColor and, with ShowTitlebar, a titlebar holding Text in FontColor, moved right
	/// by TitleOffset. Child controls are laid out below the titlebar.
	/// </summary>
	public class GradientGroupBox : Panel, IGradientContainer {
		#region Properties
		[Category("Custom Options"), Description("Colour of the title text.")]
		public Color FontColor { get; set; } = SystemColors.ActiveCaptionText;
		[Category("Custom Options")]
		public Color BackgroundTopColor { get; set; } = SystemColors.Window;
		[Category("Custom Options")]
		public Color BackgroundBottomColor { get; set; } = SystemColors.Control;
		[Category("Custom Options"), Description("Top colour of the border and the titlebar.")]
		public Color BorderTopColor { get; set; } = SystemColors.ActiveCaption;
		[Category("Custom Options"), Description("Bottom colour of the border and the titlebar.")]
		public Color BorderBottomColor { get; set; } = SystemColors.GradientActiveCaption;
		[Category("Custom Options")]
		public Color ShadowColor { get; set; } = SystemColors.ControlDark;

		[Category("Custom Options"), Description("Width of the shadow below and right of the box.")]
		public Int32 ShadowOffset { get; set; } = 3;
		[Category("Custom Options")]
		public Boolean ShowTitlebar { get; set; } = true;
		/// <summary>
		/// Pixels the title text is moved right, to leave room for something drawn before it.
		/// </summary>
		[Browsable(false)]
		public Int32 TitleOffset { get; set; }
		/// <summary>
		/// Height of the titlebar as last worked out by CalculateTitlebarHeight.
		/// </summary>
		[Browsable(false)]
		public Int32 TitlebarHeight { get; private set; }
		#endregion

		#region Constructor
		public GradientGroupBox() {
			SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
			TitlebarHeight = Font.Height + 6;
		}
		#endregion

		#region Public and Protected Methods
		/// <summary>
		/// Titlebar height for the current font and text: the text height plus 3 pixels above and
		/// below. The result is kept in TitlebarHeight.
		/// </summary>
		protected Int32 CalculateTitlebarHeight(Graphics g) {
			Size text = TextRenderer.MeasureText(g, String.IsNullOrEmpty(Text) ? "X" : Text, Font);
			TitlebarHeight = text.Height + 6;
			return TitlebarHeight;
		}

		/// <summary>
		/// Paints a DrawGradient into bounds on this control.
		/// </summary>
		protected void DrawGradient(PaintEventArgs pe, DrawGradient gradient, Rectangle bounds) {
			gradient.PaintGradientBack(this, pe, bounds);
		}

		public override Rectangle DisplayRectangle {
			get {
				Int32 top = (ShowTitlebar ? TitlebarHeight : 0) + 2;
				return new Rectangle(2, top, Math.Max(0, Width - ShadowOffset - 4), Math.Max(0, Height - ShadowOffset - top - 2));
			}
		}
		#endregion

		#region Painting
		protected override void OnPaint(PaintEventArgs pe) {
			Graphics g = pe.Graphics;
			using(Brush parentBrush = new SolidBrush(Parent != null ? Parent.BackColor : SystemColors.Control)) {
				g.FillRectangle(parentBrush, ClientRectangle);
			}
			Rectangle body = new Rectangle(0, 0, Width - ShadowOffset - 1, Height - ShadowOffset - 1);
			if(body.Width <= 0 || body.Height <= 0) {
				return;
			}
			if(ShadowOffset > 0) {
				using(Brush shadowBrush = new SolidBrush(ShadowColor)) {
					g.FillRectangle(shadowBrush, new Rectangle(ShadowOffset, ShadowOffset, body.Width, body.Height));
				}
			}
			using(Brush backBrush = new LinearGradientBrush(new Rectangle(0, 0, body.Width + 1, body.Height + 1), BackgroundTopColor, BackgroundBottomColor, LinearGradientMode.Vertical)) {
				g.FillRectangle(backBrush, body);
			}
			if(ShowTitlebar) {
				Int32 titlebarHeight = Math.Min(CalculateTitlebarHeight(g), body.Height);
				Rectangle titlebar = new Rectangle(0, 0, body.Width, titlebarHeight);
				using(Brush titleBrush = new LinearGradientBrush(new Rectangle(0, 0, body.Width + 1, titlebarHeight + 1), BorderTopColor, BorderBottomColor, LinearGradientMode.Vertical)) {
					g.FillRectangle(titleBrush, titlebar);
				}
				Rectangle textBounds = new Rectangle(TitleOffset + 4, 0, Math.Max(0, body.Width - TitleOffset - 4), titlebarHeight);
				TextRenderer.DrawText(g, Text, Font, textBounds, FontColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
			}
			using(Brush borderBrush = new LinearGradientBrush(new Rectangle(0, 0, body.Width + 1, body.Height + 1), BorderTopColor, BorderBottomColor, LinearGradientMode.Vertical))
			using(Pen borderPen = new Pen(borderBrush)) {
				g.DrawRectangle(borderPen, body);
			}
			base.OnPaint(pe);
		}
		#endregion
	}
}
