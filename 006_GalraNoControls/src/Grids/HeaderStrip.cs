/*
 * Draws a fixed-height header bar docked to the top of its parent, with a vertical gradient behind
 * its items. Any professional renderer is swapped for a private one whose background event is
 * handled here, and the swap repeats whenever the renderer is replaced. The gradient colors come
 * from the renderer's color table, picked by HeaderStyle, or from the two header colors once the
 * scheme is off. Font and height follow HeaderStyle and are recomputed when Windows user
 * preferences change.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using System.Windows.Forms;
using Microsoft.Win32;

namespace GalraNo.Controls.Grids
{
	public class HeaderStrip : ToolStrip
	{
		private AreaHeaderStyle _headerStyle;
		private ToolStripProfessionalRenderer _pr;
		private System.Drawing.Color m_cBackgroundStartColor;
		private System.Drawing.Color m_cBackgroundEndColor;
		private bool m_UseHeaderStyleColorScheme;

		public HeaderStrip()
		{
			Dock = DockStyle.Top;
			GripStyle = ToolStripGripStyle.Hidden;
			AutoSize = false;
			SetRenderer();
			// UserPreferenceChanged is a static event, so it keeps this strip alive until Dispose
			// removes the handler.
			SystemEvents.UserPreferenceChanged += HeaderStrip_UserPreferenceChanged;
			m_cBackgroundStartColor = Color.White;
			m_cBackgroundEndColor = Color.Black;
			m_UseHeaderStyleColorScheme = true;
			SetHeaderStyle();
		}

		[Category("Header Properties"), DefaultValue(AreaHeaderStyle.Large)]
		public AreaHeaderStyle HeaderStyle
		{
			get { return _headerStyle; }
			set
			{
				if (_headerStyle != value)
				{
					_headerStyle = value;
					// Restyling happens only on a real change, so setting the same style leaves a
					// font or height set elsewhere untouched.
					SetHeaderStyle();
				}
			}
		}

		[Category("Header Properties")]
		public System.Drawing.Color HeaderBackgroundStartColor
		{
			get { return m_cBackgroundStartColor; }
			set
			{
				m_cBackgroundStartColor = value;
				SetRenderer();
			}
		}
		[Category("Header Properties")]
		public System.Drawing.Color HeaderBackgroundEndColor
		{
			get { return m_cBackgroundEndColor; }
			set
			{
				m_cBackgroundEndColor = value;
				SetRenderer();
			}
		}
		[Category("Header Properties")]
		public System.Drawing.Color HeaderFontColor
		{
			get { return ForeColor; }
			set
			{
				ForeColor = value;
			}
		}
		[Category("Header Properties")]
		public bool UseHeaderStyleColorScheme
		{
			get { return m_UseHeaderStyleColorScheme; }
			set
			{
				m_UseHeaderStyleColorScheme = value;
			}
		}

		public void SetBackgroundColors(Color cStart, Color cEnd)
		{
			HeaderBackgroundStartColor = cStart; HeaderBackgroundEndColor = cEnd;
			// Only this method turns the scheme off; setting the two color properties on their own
			// leaves the color-table gradient in use.
			m_UseHeaderStyleColorScheme = false;
		}

		protected override void OnRendererChanged(EventArgs e)
		{
			base.OnRendererChanged(e);
			SetRenderer();
		}

		protected override void Dispose(bool disposing)
		{
			SystemEvents.UserPreferenceChanged -= HeaderStrip_UserPreferenceChanged;
			base.Dispose(disposing);
		}

		private void SetHeaderStyle()
		{
			Font fnt = SystemFonts.MenuFont;

			if (_headerStyle == AreaHeaderStyle.Large)
			{
				// Large style uses bold Arial 3.75 points bigger than the menu font, e.g. a 9 pt
				// menu font gives 12.75 pt.
				Font = new Font("Arial", fnt.SizeInPoints + 3.75F, FontStyle.Bold);
				ForeColor = Color.White;
			}
			else
			{
				Font = fnt;
				ForeColor = Color.Black;
			}

			using (ToolStripLabel tsl = new ToolStripLabel())
			{
				tsl.Font = Font;
				tsl.Text = "I";
				// Height is the preferred height of a label holding one character in the new font,
				// plus 6 pixels.
				Height = tsl.GetPreferredSize(Size.Empty).Height + 6;
			}
		}

		private void SetRenderer()
		{
			// Comparing with _pr ends the loop: assigning Renderer calls OnRendererChanged, which
			// calls this again and finds the cached renderer already set. Renderers of other types
			// are left alone.
			if (Renderer is ToolStripProfessionalRenderer && Renderer != _pr)
			{
				if (_pr == null)
				{
					_pr = new ToolStripProfessionalRenderer();
					_pr.RoundedEdges = false;
					_pr.RenderToolStripBackground += Renderer_RenderToolStripBackground;
				}

				Renderer = _pr;
			}
		}

		private void Renderer_RenderToolStripBackground(object sender, ToolStripRenderEventArgs e)
		{
			if (Renderer is ToolStripProfessionalRenderer)
			{
				Color startColor, endColor;
				ToolStripProfessionalRenderer pr = Renderer as ToolStripProfessionalRenderer;

				if (!m_UseHeaderStyleColorScheme)
				{
					startColor = HeaderBackgroundStartColor;
					endColor = HeaderBackgroundEndColor;
				}
				else
				{
					if (_headerStyle == AreaHeaderStyle.Large)
					{

						startColor = pr.ColorTable.OverflowButtonGradientMiddle;
						endColor = pr.ColorTable.OverflowButtonGradientEnd;
					}
					else
					{
						startColor = pr.ColorTable.MenuStripGradientEnd;
						endColor = pr.ColorTable.MenuStripGradientBegin;
					}
				}

				Rectangle bounds = new Rectangle(Point.Empty, e.ToolStrip.Size);
				// A LinearGradientBrush throws on an empty rectangle, so a strip with zero width
				// or height is not painted.
				if (bounds.Width > 0 && bounds.Height > 0)
				{
					using (System.Drawing.Brush b = new System.Drawing.Drawing2D.LinearGradientBrush(bounds, startColor, endColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical))
					{
						e.Graphics.FillRectangle(b, bounds);
					}
				}
			}
		}

		private void HeaderStrip_UserPreferenceChanged(object sender, UserPreferenceChangedEventArgs e)
		{
			SetHeaderStyle();
		}
	}
}
