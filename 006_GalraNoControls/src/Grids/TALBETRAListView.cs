/*
 * Extends a list view so that a context-menu message raised from another window is mapped to the
 * column under the cursor and reported through ColumnContextMenuClicked, and so that mouse-button
 * messages that hit nothing are dropped before base processing.
 */
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
	/// <summary>
	/// Summary description for EPMListView.
	/// </summary>
	public class TALBETRAListView : NGListView
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		private const int WM_CONTEXTMENU = 0x7B, 
						  WM_LBUTTONDOWN = 0x201,
						  WM_MBUTTONDBLCLK = 0x209;

		public TALBETRAListView()
		{
		}
		
		public delegate void ColumnContextMenuHandler(object sender, ColumnHeader columnHeader);
		/// <summary>
		/// Raised with the header whose horizontal span contains the cursor; not raised when the
		/// cursor lies right of the last column.
		/// </summary>
		public event ColumnContextMenuHandler ColumnContextMenuClicked;
		
		protected override void WndProc(ref System.Windows.Forms.Message m)
		{			
			if(m.Msg == WM_CONTEXTMENU && m.WParam != this.Handle)
			{
				Point contextMenuPoint = this.PointToClient(System.Windows.Forms.Control.MousePosition);
				int totalWidth = 0;
				// Adds widths left to right and stops at the first running total past the cursor
				// X: with widths 100 and 80 and X = 150, 100 fails and 180 matches the second
				// column.
				foreach(ColumnHeader columnHeader in this.Columns)
				{
					totalWidth += columnHeader.Width;
					if(contextMenuPoint.X < totalWidth)
					{
						if(ColumnContextMenuClicked != null)
						{
							ColumnContextMenuClicked(this, columnHeader);
						}
						break;
					}

				}
			}
			if (m.Msg >= WM_LBUTTONDOWN && m.Msg <= WM_MBUTTONDBLCLK)
			{
				// Client coordinates packed in LParam: the low 16 bits give X, the bits above give
				// Y.
				Point pt = new Point(m.LParam.ToInt32() & 0xffff, m.LParam.ToInt32() >> 16);
				ListViewHitTestInfo hitTest = this.HitTest(pt);
				switch (hitTest.Location)
				{
					case ListViewHitTestLocations.None:
					case ListViewHitTestLocations.BelowClientArea:
					case ListViewHitTestLocations.RightOfClientArea:
					case ListViewHitTestLocations.LeftOfClientArea:
					case ListViewHitTestLocations.AboveClientArea:
						// Returning here skips base.WndProc, so the base list view never sees a
						// click that lands on empty space or outside the client area.
						return;
					default:
						break;
				}
			}
			base.WndProc (ref m);
			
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
