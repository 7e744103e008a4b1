/*
 * A flow layout panel that paints its background as a solid color or a linear gradient and swaps
 * in alternate hot-tracking colors while the mouse is over it. On message 0x0200, WndProc calls
 * HotTrackEnter once per hover, which saves the current colors into the _c fields and applies the
 * _h ones. Message 0x0202a3, or a child's MouseLeave, calls HotTrackExit to restore them, but only
 * when the cursor is outside the client rectangle. The ColorBegin and ColorEnd setters invalidate,
 * so each swap repaints through OnPaintBackground. _bMouseEntered keeps enter and exit paired,
 * because exit restores only what enter saved.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
 
namespace GalraNo.Controls.Panels
{
	/// <summary>
	/// Summary description for HotTrackFlowLayoutControl.
	/// </summary>
	public class HotTrackFlowLayoutControl : System.Windows.Forms.FlowLayoutPanel
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		
		/// <summary>
		/// When both are Color.Empty the background is a plain BackColor fill rather than a
		/// gradient.
		/// </summary>
		private Color			_colorBegin = Color.Empty;
		private Color			_colorEnd = Color.Empty;

		private Color			_hBackColor = Color.Empty;
		private Color			_hColorBegin = Color.Empty;
		private Color			_hColorEnd = Color.Empty;

		private Color			_cColorBegin = Color.Empty;
		private Color			_cColorEnd = Color.Empty;
		private Color			_cBackColor = Color.Empty;

		/// <summary>
		/// Set on enter and cleared on exit, so repeated 0x0200 messages during one hover apply the
		/// hot colors only once.
		/// </summary>
		private bool			_bMouseEntered;

		private System.Drawing.Drawing2D.LinearGradientMode _gradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Vertical;

		public HotTrackFlowLayoutControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			// Default inner spacing of 3 pixels on every side.
			Padding = new Padding(3);
		}
		public static UInt16 LowWord(UInt32 value)
		{
			// For 0x00140032, LowWord gives 0x0032 and HighWord gives 0x0014.
			return (UInt16)(value & 0xffff);
		}
		public static UInt16 HighWord(UInt32 value)
		{
			return (UInt16)(value >> 16);
		}

		protected override void OnResize(System.EventArgs e)
		{
			try
			{
				base.OnResize (e);
				// The gradient is built over ClientRectangle, so a size change has to repaint the
				// whole background.
				Invalidate();
			}
			catch (Exception)
			{
			}
		}

		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			try
			{
				base.OnPaintBackground (pevent);

				// Three cases: both ends empty fills with BackColor, equal ends fill with that one
				// color, and anything else draws a gradient from _colorBegin to _colorEnd in
				// _gradientDirection.
				if ((_colorBegin == Color.Empty) && (_colorEnd == Color.Empty))
				{
					using (Brush aBrush = new SolidBrush(BackColor))
					{
						pevent.Graphics.FillRectangle(aBrush, ClientRectangle);
					}
				}
				else if (_colorBegin == _colorEnd)
				{
					using (Brush aBrush = new SolidBrush(_colorBegin))
					{
						pevent.Graphics.FillRectangle(aBrush, ClientRectangle);
					}
				}
				else 
				{
					using (System.Drawing.Drawing2D.LinearGradientBrush aBrush = new System.Drawing.Drawing2D.LinearGradientBrush(
						ClientRectangle, _colorBegin, _colorEnd, _gradientDirection))
					{	
						pevent.Graphics.FillRectangle(aBrush, ClientRectangle);
					}
				}
			}
			catch (Exception)
			{
			}
		}
		protected override void WndProc(ref Message m)
		{
			switch (m.Msg) 
			{
				case 0x0200 :
					if (!_bMouseEntered)
					{
						HotTrackEnter();
						_bMouseEntered = true;
					}
					break;
				case 0x02a3 : 
					Point pt = PointToClient(System.Windows.Forms.Cursor.Position);
					// The cursor can still be inside the panel, for example over a child, in which
					// case the hot state is kept.
					if (!ClientRectangle.Contains(pt))
					{
						_bMouseEntered = false;
						HotTrackExit();
					}
					break;
			}	
			base.WndProc (ref m);
		}

		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			// A child's MouseLeave can end hot tracking when the pointer leaves the panel by way
			// of that child.
			e.Control.MouseLeave += new EventHandler(ChildMouseLeave);
		}

		protected override void OnControlRemoved(ControlEventArgs e)
		{
			// A new delegate for the same target and method compares equal, so this detaches the
			// handler added in OnControlAdded.
			e.Control.MouseLeave -= new EventHandler(ChildMouseLeave);
			base.OnControlRemoved(e);
		}

		private void ChildMouseLeave(object sender, EventArgs e)
		{
			Point pt = PointToClient(System.Windows.Forms.Cursor.Position);
			if (_bMouseEntered && !ClientRectangle.Contains(pt))
			{
				_bMouseEntered = false;
				HotTrackExit();
			}
		}
		
		private void HotTrackEnter()
		{
			if (_hBackColor != Color.Empty)
			{
				_cBackColor = BackColor;
				BackColor = _hBackColor;
			}
			// Both hot gradient colors take precedence. Otherwise a hot back color is used for
			// both ends, so with HotTrackBackColor set and no hot gradient, OnPaintBackground
			// takes its equal-colors branch and paints a solid fill.
			if ((_hColorBegin != Color.Empty) && (_hColorEnd != Color.Empty))
			{
				_cColorBegin = ColorBegin;
				ColorBegin = _hColorBegin;
				_cColorEnd = ColorEnd;
				ColorEnd = _hColorEnd;
			}
			else
			{
				if (_hBackColor != Color.Empty)
				{
					_cColorBegin = ColorBegin;
					ColorBegin = _hBackColor;
					_cColorEnd = ColorEnd;
					ColorEnd = _hBackColor;
				}
			}
		}
		
		private void HotTrackExit()
		{
			// Tests the same conditions as HotTrackEnter, so only the values that entry saved are
			// written back.
			if (_hBackColor != Color.Empty)
			{
				BackColor = _cBackColor;
			}
			if ((_hColorBegin != Color.Empty) && (_hColorEnd != Color.Empty))
			{
				ColorBegin = _cColorBegin;
				ColorEnd = _cColorEnd;
			}
			else
			{
				if (_hBackColor != Color.Empty)
				{
					ColorBegin = _cColorBegin;
					ColorEnd = _cColorEnd;
				}
			}
		}
		
		/// <summary>
		/// Gives the same result as a real 0x0200 message and respects the entered flag, so a
		/// second call does nothing.
		/// </summary>
		public void ForceHotTrackStart()
		{
			if (!_bMouseEntered)
			{
				HotTrackEnter();
				_bMouseEntered = true;
			}
		}
		
		/// <summary>
		/// Clears the flag and restores the saved colors even when no hover was active.
		/// </summary>
		public void ForceHotTrackStop()
		{
			_bMouseEntered = false;
			HotTrackExit();
		}
		
		[DescriptionAttribute("Background color of the hot tracking control")]
		[CategoryAttribute("Hot Tracking")]
		[Bindable(true)]
		public Color HotTrackBackColor
		{
			get { return _hBackColor; }
			// These setters only store the value without invalidating, so a change takes effect at
			// the next hot-track enter.
			set { _hBackColor = value; }
		}
		
		[DescriptionAttribute("Beginning color of the hot tracking linear gradient")]
		[CategoryAttribute("Hot Tracking")]
		[Bindable(true)]
		public Color HotTrackColorBegin
		{
			get	{ return _hColorBegin; }
			set	{ _hColorBegin = value;	}
		}

		[Bindable(true)]
		[Category("Hot Tracking"), Description("Ending color of the hot tracking linear gradient")]
		public Color HotTrackColorEnd
		{
			get	{ return _hColorEnd; }
			set { _hColorEnd = value; }
		}
		
		public Color ColorBegin
		{
			get	{ return _colorBegin; }
			set { _colorBegin = value; Invalidate(); }
		}

		public Color ColorEnd
		{
			get	{ return _colorEnd; }
			set { _colorEnd = value; Invalidate(); }
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
