/*
 * Hosts a Windows Forms window whose background is painted by a DrawGradient object rather than by
 * the base form. The public properties pass each setting to that object and invalidate, so the
 * Paint handler redraws with the new values. On load, a modeless form can disable its owner and
 * copy the owner's gradient colors and mode, and Dispose re-enables the owner. Subclasses can
 * register controls through ExcludeControl so that resizing invalidates only the area outside
 * them.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using GalraNo.Controls.Drawing;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.Controls
{
	/// <summary>
	/// Form with a gradient painted background.
	/// </summary>
	public class GradientForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Cleared for good after the first exception thrown while painting. From then on the Paint
		/// handler does nothing and OnPaintBackground falls back to the base background.
		/// </summary>
		private bool				m_bCustomPaintingOn = true;
		/// <summary>
		/// Chooses the resize path: false invalidates the whole form, and true builds a region with
		/// the registered controls cut out. Only the two ExcludeControl overloads set it.
		/// </summary>
		protected bool				m_bControlsHaveBeenExcluded;
		/// <summary>
		/// Holds every gradient and border setting. The properties below read and write it, and the
		/// Paint handler passes this form to it to draw.
		/// </summary>
		protected GalraNo.Controls.Drawing.DrawGradient	m_DrawGrad		 = new GalraNo.Controls.Drawing.DrawGradient();
		protected bool				m_bMatchOwnerGradient;
		private bool				m_bDisableParent;
		protected ArrayList			m_ExcludedControls			  = new ArrayList();
		/// <summary>
		/// Holds EXCLUDE_ITEM entries for controls nested inside another container, whose bounds
		/// need a coordinate conversion.
		/// </summary>
		protected ArrayList			m_ExcludedControlsWithParent = new ArrayList();

		/// <summary>
		/// Records a control whose Bounds are relative to ctrlParentOfControl and must be mapped
		/// into ctrlMainWin's client coordinates.
		/// </summary>
		protected class EXCLUDE_ITEM
		{
			public Control ctrlToExclude;
			public Control ctrlMainWin;
			public Control ctrlParentOfControl;
		}

		#region properties

		/// <summary>
		/// Like each gradient property below, the setter stores the value in m_DrawGrad and calls
		/// Invalidate so the next paint uses it.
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

		[
		Bindable(true), 
		Category("Custom Options"), 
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

		/// <summary>
		/// Read only in the Load handler, so it must be set before the form loads; later changes do
		/// not alter the colors.
		/// </summary>
		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("Match gradient settings from the parent")
		]
		public bool MatchOwnerGradientSettings
		{
			get
			{
				return m_bMatchOwnerGradient;
			}
			set
			{
				m_bMatchOwnerGradient = value;
				this.Invalidate();
			}
		}

		[
		Bindable(true), 
		Category("Custom Options"), 
		Description("If the form is modeless, disable the parent")
		]
		public bool DisableParent
		{
			get
			{
				return m_bDisableParent;
			}
			set
			{
				m_bDisableParent = value;
				this.Invalidate();
			}
		}
		#endregion
		public GradientForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}

			// Runs whether or not disposing is true. It undoes the owner disabling that the Load
			// handler does when DisableParent is set.
			if (	this.Owner != null && 
				this.m_bDisableParent)
			{
				this.Owner.Enabled = true;
				this.Owner.BringToFront();
			}

			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			// 
			// GradientForm
			// 
			this.Name = "GradientForm";
			this.ShowInTaskbar = false;
			this.Text = "GradientForm";
			this.Resize += new System.EventHandler(this.GradientForm_Resize);
			this.Load += new System.EventHandler(this.GradientForm_Load);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.GradientForm_Paint);

		}
		#endregion
		
		private void GradientForm_Load(object sender, System.EventArgs e)
		{
			// Modal forms return here, so neither the owner disabling nor the gradient copy
			// applies to them.
			if (this.Modal == true)
			{
				return;
			}

			System.Windows.Forms.Form frmTmp = this.Owner;
			if (frmTmp != null)
			{			
				if (m_bDisableParent)
				{
					frmTmp.Enabled = false;
				}
				
				if (m_bMatchOwnerGradient)
				{
					// The owner must be a GradientForm when MatchOwnerGradientSettings is on, or
					// this cast throws InvalidCastException. Only the begin color, end color and
					// mode are copied, not the intensities, positions or border settings.
					GradientForm gfTmp = (GradientForm)frmTmp;

					this.ColorBegin = gfTmp.ColorBegin;
					this.ColorEnd	= gfTmp.ColorEnd;
					this.GradientMode = gfTmp.GradientMode;
				}
			}
		}
		
		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			// The base background fill is skipped while custom painting is on, because the Paint
			// handler covers the area with the gradient.
			if (m_bCustomPaintingOn)
			{
			}
			else
			{
				base.OnPaintBackground(pevent);
			}
		}
		
		private void GradientForm_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			if (m_bCustomPaintingOn)
			{
				try
				{
					m_DrawGrad.PaintGradientBack(this, e);
				}
				catch (System.Exception ex)
				{
					// Reports the error, then turns custom painting off so later paints neither
					// throw nor show the message box again.
					CatchHandler(ex, "Form1_Paint()");
					m_bCustomPaintingOn = false;
				}
			}
		}
		
		private void GradientForm_Resize(object sender, System.EventArgs e)
		{
			if (false == m_bControlsHaveBeenExcluded)
			{
				this.Invalidate();
			}
			else
			{
				// If exclusions were registered but both lists are empty, nothing is invalidated
				// on resize.
				if (m_ExcludedControls.Count > 0 ||
					m_ExcludedControlsWithParent.Count > 0)
				{
					using (GraphicsPath grPth = new GraphicsPath())
					{
						Region	rgnToPaint = null;
						Rectangle rcTmp = new Rectangle(0, 0, this.Width, this.Height);
						int i = 0;
						Control ctrlTmp;
						EXCLUDE_ITEM eItem = null;

						// The path holds the whole form rectangle plus one rectangle per excluded
						// control. Under the path's default alternate fill mode each inner
						// rectangle becomes a hole, so the region covers everything except the
						// excluded controls. A control registered twice adds its rectangle twice
						// and the two cancel, so its area is invalidated after all.
						grPth.AddRectangle(rcTmp);
					
						for (i = 0; i < this.m_ExcludedControls.Count; i++ )
						{
							ctrlTmp = (Control)this.m_ExcludedControls[i];
							if (null != ctrlTmp)
							{
								grPth.AddRectangle(ctrlTmp.Bounds);
							}
						}

						for(i = 0; i < this.m_ExcludedControlsWithParent.Count; i++)
						{
							eItem = (EXCLUDE_ITEM)this.m_ExcludedControlsWithParent[i];

							rcTmp = eItem.ctrlToExclude.Bounds;
							// Bounds are relative to the parent's client area, so they pass
							// through screen coordinates into the main window's. Example: bounds
							// at (10,10) in a parent whose client origin is at screen (300,200),
							// with the main window's client origin at screen (250,150), give
							// screen (310,210) and then client (60,60).
							rcTmp = eItem.ctrlParentOfControl.RectangleToScreen(rcTmp);
							rcTmp = eItem.ctrlMainWin.RectangleToClient(rcTmp);

							grPth.AddRectangle(rcTmp);
						}

						grPth.CloseAllFigures();

						using (rgnToPaint = new Region(grPth))
						{
							// Passing true also invalidates child controls inside the region.
							this.Invalidate(rgnToPaint, true);
						}
					}
				}
			}
		}

		protected void ExcludeControl(Control ctrlControl)
		{
			if (null == this.m_ExcludedControls)
			{
				this.m_ExcludedControls = new ArrayList();
			}

			// Bounds are read at each resize, so a control that moves later is still cut out at
			// its current position. The resize loop skips null entries in this list.
			m_ExcludedControls.Add(ctrlControl);
			m_bControlsHaveBeenExcluded = true;
		}

		/// <summary>
		/// The resize loop uses all three controls without null checks, so each must be non-null.
		/// ctrlExclude's Bounds must be relative to ctrlParent.
		/// </summary>
		protected void ExcludeControl(Control ctrlThis, Control ctrlParent, Control ctrlExclude)
		{
			EXCLUDE_ITEM eiTmp;

			if (null == this.m_ExcludedControlsWithParent)
			{
				this.m_ExcludedControlsWithParent = new ArrayList();
			}

			eiTmp = new EXCLUDE_ITEM();
			eiTmp.ctrlToExclude = ctrlExclude;
			eiTmp.ctrlMainWin = ctrlThis;
			eiTmp.ctrlParentOfControl = ctrlParent;

			m_ExcludedControlsWithParent.Add(eiTmp);

			m_bControlsHaveBeenExcluded = true;
		}

		/// <summary>
		/// Passes a non-null exception to ExceptionHandler.HandleException, then shows its message
		/// under the given function label. A null exception only shows the label with "No Message".
		/// </summary>
		private void CatchHandler(Exception eEx, string sFunction)
		{
			string sMessage = "";

			if (null == eEx)
			{
				MessageBox.Show(sFunction + ": No Message");
			}
			else
			{
				sMessage = eEx.Message;

				ExceptionHandler.HandleException(eEx);


				MessageBox.Show(sFunction + "\n" + sMessage);
			}
		}
	}
}
