/*
 * Draws a Label's background from a DrawGradient settings object, with properties that pass each
 * setting to it and invalidate. OnPaintBackground chooses between a plain fill and the gradient
 * painter based on the two colors, and draws a border itself in the plain cases.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;

using GalraNo.Controls.Drawing;

namespace GalraNo.Controls
{
	public class GradientLabel : System.Windows.Forms.Label
	{
		/// <summary>
		/// Holds the gradient and border settings behind every Custom Options property.
		/// OnPaintBackground reads the colors and border from it to choose how to paint.
		/// </summary>
		protected GalraNo.Controls.Drawing.DrawGradient m_DrawGrad = new GalraNo.Controls.Drawing.DrawGradient();
		private bool			m_bWordWrap = true;

		#region properties
		/// <summary>
		/// Each setter stores the value in m_DrawGrad and invalidates, so the label repaints with
		/// the new setting.
		/// </summary>
		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Relative gradient intensities.  Valid range is from 0 to 1")
		]
		public string SpectRelIntensities
		{
			get
			{
				return m_DrawGrad.SpectRelIntensities;
			}
			set
			{
				m_DrawGrad.SpectRelIntensities = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Relative gradient positions.  Valid range is from 0 to 1")
		]
		public string SpectRelPositions
		{
			get
			{
				return m_DrawGrad.SpectRelPositions;
			}
			set
			{
				m_DrawGrad.SpectRelPositions = value;
				this.Invalidate();
			}
		}


		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Begining color of the linear gradient")
		]
		public Color ColorBegin
		{
			get
			{
				return m_DrawGrad.ColorBegin;
			}
			set
			{
				m_DrawGrad.ColorBegin = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Ending color of the linear gradient")
		]
		public Color ColorEnd
		{
			get
			{
				return m_DrawGrad.ColorEnd;
			}
			set
			{
				m_DrawGrad.ColorEnd = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Type of gradient - Horizontal, Vertical, etc.")
		]
		public LinearGradientMode GradientMode
		{
			get
			{
				return m_DrawGrad.GradientMode;
			}
			set
			{
				m_DrawGrad.GradientMode = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Use the parent rect as the rect for the gradient")
		]
		public bool MatchParentSize
		{
			get
			{
				return m_DrawGrad.MatchParentSize;
			}
			set
			{
				m_DrawGrad.MatchParentSize = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Choose intensities from a list of hardcoded values or Custom to set manually")
		]
		public SpectrumTypes SpectrumCentering
		{
			get
			{
				return m_DrawGrad.SpectrumCentering;
			}
			set
			{
				m_DrawGrad.SpectrumCentering = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Set the side of the rounded edges.  0 for square edges.")
		]
		public int RoundedEdgeRadius
		{
			get
			{
				return m_DrawGrad.RoundedEdgeRadius;
			}
			set
			{
				m_DrawGrad.RoundedEdgeRadius = value;
				this.Invalidate();
			}
		}

		/// <summary>
		/// The default lets the designer leave None out of generated code.
		/// </summary>
		[
		Bindable(true), 
		Category("Custom Options"), 
		DefaultValue(NGBorderStyles.None),
		Description("Set a border.")
		]
		public NGBorderStyles NGBorder
		{
			get
			{
				return m_DrawGrad.NGBorder;
			}
			set
			{
				m_DrawGrad.NGBorder = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Set the width of the border.")
		]
		public int NGBorderWidth
		{
			get
			{
				return m_DrawGrad.NGBorderWidth;
			}
			set
			{
				m_DrawGrad.NGBorderWidth = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Set the color of the border.")
		]
		public Color NGBorderBeginColor
		{
			get
			{
				return m_DrawGrad.NGBorderBeginColor;
			}
			set
			{
				m_DrawGrad.NGBorderBeginColor = value;
				this.Invalidate();
			}
		}

		public bool WordWrap
		{
			get{return m_bWordWrap;}
			set{m_bWordWrap = value;}
		}
		#endregion
		public GradientLabel()
		{
		}

		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			// The base paint runs first, and each branch below then paints over it.
			base.OnPaintBackground (pevent);

			// Three cases follow. With both colors Empty the label's own BackColor is used, with
			// equal colors that single color is used, and otherwise the gradient painter is
			// called. If only one color is Empty the colors differ, so the gradient branch runs.
			if (m_DrawGrad.ColorBegin == Color.Empty &&
				m_DrawGrad.ColorEnd   == Color.Empty)
			{
				// Only the clip rectangle is filled, so a partial repaint touches only the
				// invalidated area.
				using (Brush bItem = new SolidBrush(this.BackColor))
				{
					pevent.Graphics.FillRectangle(bItem, pevent.ClipRectangle);
				}
				if (m_DrawGrad.NGBorder != NGBorderStyles.None)
				{
					using (Pen pItem = new Pen(	m_DrawGrad.NGBorderBeginColor, 
												m_DrawGrad.NGBorderWidth))
					{
						// The border is drawn around the client area, so a partial repaint
						// keeps it at the label's outer edges.
						pevent.Graphics.DrawRectangle(pItem, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
					}
				}

			}
			else if (m_DrawGrad.ColorBegin == m_DrawGrad.ColorEnd)
			{
				// Reached when both colors compare equal. Color equality also checks name and
				// known-color state, so Color.Red and a red built from ARGB values are not equal
				// and go to the gradient branch.
				using (Brush bItem = new SolidBrush(m_DrawGrad.ColorBegin))
				{
					pevent.Graphics.FillRectangle(bItem, pevent.ClipRectangle);
				}
				if (m_DrawGrad.NGBorder != NGBorderStyles.None)
				{
					using (Pen pItem = new Pen(	m_DrawGrad.NGBorderBeginColor, 
												m_DrawGrad.NGBorderWidth))
					{
						// The size is reduced by one because DrawRectangle covers width plus one
						// pixels. For a 100 by 20 label the outline runs from 0,0 to 99,19, the
						// last visible pixels.
						pevent.Graphics.DrawRectangle(pItem, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
					}
				}

			}
			else
			{
				// This method draws no border in the gradient case. PaintGradientBack receives the
				// label and the paint arguments.
				m_DrawGrad.PaintGradientBack(this, pevent);
			}
		}
	}
}
