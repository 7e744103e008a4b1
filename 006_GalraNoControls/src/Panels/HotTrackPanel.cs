/*
 * A gradient panel that swaps its colors and its NG border settings while the mouse is over it or
 * over any child. The constructor snapshots the current values into the _c fields. WndProc passes
 * each message to ProcessWinMessage before the base handler, and children's MouseMove and
 * MouseLeave events are re-sent through WndProc as synthesized 0x0200 and 0x02a3 messages. On
 * 0x0200, HotTrackEnter saves the current values and applies the hot ones once per hover. On
 * 0x0202a3, HotTrackExit restores them when the cursor has left the client rectangle.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Controls.Drawing;

namespace GalraNo.Controls.Panels
{
	/// <summary>
	/// Summary description for HotTrackPanel.
	/// </summary>
	public class HotTrackPanel : GalraNo.Controls.GradientPanel
	{
		private System.ComponentModel.Container components = null;
		private Color			_hBackColor = Color.Empty;
		private Color			_hColorBegin = Color.Empty;
		private Color			_hColorEnd = Color.Empty;

		private Color			_cColorBegin = Color.Empty;
		private Color			_cColorEnd = Color.Empty;
		private Color			_cBackColor = Color.Empty;

		private Color			_hBorderColor = Color.Empty;
		private int				_hBorderSize = 1;
		private NGBorderStyles	_hBorderStyle = NGBorderStyles.None;
		private Color			_cBorderColor = Color.Empty;
		private int				_cBorderSize = 1;
		private NGBorderStyles	_cBorderStyle = NGBorderStyles.None;

		private bool			_bMouseEntered;

		private object			_oLockMethod1 = new object();
		private object			_oLockMethod2 = new object();

		public HotTrackPanel()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Snapshot at construction, so a ForceHotTrackStop before any enter restores the
			// initial values rather than Color.Empty.
			_cColorBegin = ColorBegin;
			_cColorEnd = ColorEnd;
			_cBackColor = BackColor;

			_cBorderColor = NGBorderBeginColor;
			_cBorderSize = NGBorderWidth;
			_cBorderStyle = NGBorder;
		}
		
		public static UInt16 LowWord(UInt32 value)
		{
			return (UInt16)(value & 0xffff);
		}
		public static UInt16 HighWord(UInt32 value)
		{
			return (UInt16)(value >> 16);
		}
		
		private void HotTrackEnter()
		{
			try
			{
				lock (_oLockMethod1)
				{
					if (_hBackColor != Color.Empty)
					{
						_cBackColor = BackColor;
						BackColor = _hBackColor;
					}
					// With both hot gradient colors set, they are used. Otherwise
					// HotTrackBackColor fills both gradient ends, which gives a solid look.
					if ((_hColorBegin != Color.Empty) && (_hColorEnd != Color.Empty))
					{
						_cColorBegin = ColorBegin;
						ColorBegin = _hColorBegin;
						_cColorEnd = ColorEnd;
						ColorEnd = _hColorEnd;
					}
					else if (_hBackColor != Color.Empty)
					{
						_cColorBegin = ColorBegin;
						ColorBegin = _hBackColor;
						_cColorEnd = ColorEnd;
						ColorEnd = _hBackColor;
					}

					// The border is swapped only when a hot style other than None is set. Its
					// color is swapped only if HotTrackBorderColor is also set: with style set and
					// color Empty, the width and style change while the color stays.
					if (_hBorderStyle != NGBorderStyles.None)
					{
						_cBorderSize = NGBorderWidth;
						NGBorderWidth = _hBorderSize;
						_cBorderStyle = NGBorder;
						NGBorder = _hBorderStyle;
						if (_hBorderColor != Color.Empty)
						{
							_cBorderColor = NGBorderBeginColor;
							NGBorderBeginColor = _hBorderColor;
						}
					}
				}
			}
			catch (Exception ex)
			{
				// Failures are rethrown wrapped in a new exception, with the original kept as the
				// inner exception.
				throw new Exception("Fail to enter hot track state.", ex);
			}
		}
		
		private void HotTrackExit()
		{
			try
			{
				lock (_oLockMethod2)
				{
					// Mirrors the conditions in HotTrackEnter, so only the values saved on entry
					// are written back.
					if (_hBackColor != Color.Empty)
					{
						BackColor = _cBackColor;
					}
					if ((_hColorBegin != Color.Empty) && (_hColorEnd != Color.Empty))
					{
						ColorBegin = _cColorBegin;
						ColorEnd = _cColorEnd;
					}
					else if (_hBackColor != Color.Empty)
					{
						ColorBegin = _cColorBegin;
						ColorEnd = _cColorEnd;
					}

					if (_hBorderStyle != NGBorderStyles.None)
					{
						NGBorderWidth = _cBorderSize;
						NGBorder = _cBorderStyle;
						if (_hBorderColor != Color.Empty)
						{
							NGBorderBeginColor = _cBorderColor;
						}
					}
				}
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to exit hot track state.", ex);
			}
		}
		
		protected override void WndProc(ref Message m)
		{
			try
			{
				ProcessWinMessage(m);
				base.WndProc (ref m);
			}
			catch (Exception)
			{
				// If hot tracking throws, the message still reaches the base handler.
				base.WndProc(ref m);
			}
		}
		
		public void ProcessWinMessage(Message m)
		{
			try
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
						// Requires the entered flag as well, so HotTrackExit runs at most once per
						// hover. It is skipped while the cursor is still over the panel or a
						// child.
						if (!ClientRectangle.Contains(pt) && _bMouseEntered)
						{
							_bMouseEntered = false;
							HotTrackExit();
						}
						break;
				}	
			}
			catch
			{
				throw;
			}
		}
		
		protected override void OnControlAdded(ControlEventArgs e)
		{
			try
			{
				// These subscriptions make hovering over a child count as hovering over the panel.
				e.Control.MouseMove += new MouseEventHandler(OnControlMouseMove);
				e.Control.MouseLeave += new System.EventHandler(OnControlLeave);
				base.OnControlAdded (e);
			}
			catch (Exception)
			{
			}
		}

		private void OnControlMouseMove(object sender, MouseEventArgs e)
		{
			try
			{
				// Only Msg is filled in. ProcessWinMessage reads Msg and the cursor position, not
				// LParam, so the other fields are not needed for hot tracking.
				Message m = new Message();
				m.Msg = 0x0200;
				WndProc(ref m);
			}
			catch (Exception)
			{
			}
		}
		
		private void OnControlLeave(object sender, EventArgs e)
		{
			try
			{
				Message m = new Message();
				// When the pointer leaves a child for another spot inside the panel, the
				// client-rectangle check keeps the hot state.
				m.Msg = 0x02a3;
				WndProc(ref m);
			}
			catch (Exception)
			{
			}
		}

		public void ForceHotTrackStart()
		{
			if (!_bMouseEntered)
			{
				HotTrackEnter();
				_bMouseEntered = true;
			}
		}
		
		public void ForceHotTrackStop()
		{
			_bMouseEntered = false;
			// Clears the flag and restores saved values unconditionally, even with no active
			// hover.
			HotTrackExit();
		}
		
		[DescriptionAttribute("Background color of the hot tracking control")]
		[CategoryAttribute("Hot Tracking")]
		[Bindable(true)]
		public Color HotTrackBackColor
		{
			get { return _hBackColor; }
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

		/// <summary>
		/// Holds what the border style will be while the mouse is over the panel.
		/// </summary>
		[Bindable(true)]
		[Category("Hot Tracking"), Description("Set a hot tracking border.")]
		[DefaultValue(NGBorderStyles.None)]
		public NGBorderStyles HotTrackBorderStyle 
		{
			get { return _hBorderStyle; }
			set { _hBorderStyle = value; }
		}

		/// <summary>
		/// Gets or sets the border size while the mouse is over the panel.
		/// </summary>
		[Bindable(true)]
		[Category("Hot Tracking"), Description("Set the size of the hot tracking border.")]
		public int HotTrackBorderSize
		{
			get { return _hBorderSize; }
			set
			{
				// Sizes below 1, such as 0 or negative values, are rejected. The default is 1.
				if (value < 1)
					throw new Exception("Invalid border size value.");
                _hBorderSize = value;
			}
		}

		/// <summary>
		/// Gets or sets the border color while the mouse is over the panel.
		/// </summary>
		[Bindable(true)]
		[Category("Hot Tracking"), Description("Set the color of the hot tracking border.")]
		public Color HotTrackBorderColor
		{
			get { return _hBorderColor; }
			set { _hBorderColor = value; }
		}

		#region Component Designer generated code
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

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
