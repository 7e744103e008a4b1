using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.AuditReportTool.Report;
using GalraNo.AuditReportTool.Common;

namespace GalraNo.AuditReportTool.Report
{
	/// <summary>
	/// Form hosting the audit report preview control.
	/// </summary>
	public class ReportPreviewForm : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private ReportPreviewControl reportPreviewControl1;

		/// <summary>
		/// Initializes an ReportPreviewForm instance.
		/// </summary>
		/// <param name="sFilename">Name of file to preview.</param>
		/// <param name="bAutoPrint">Whether the print dialog should be shown automatically on load.</param>
		public ReportPreviewForm(string sFilename, bool bAutoPrint)
		{
			
			InitializeComponent();

			// Both values must be set before the control's Load event runs, because OnControlLoad
			// reads them; the designer code sets them to defaults first.
			reportPreviewControl1.AutoPrint = bAutoPrint;
			reportPreviewControl1.ReportFile = sFilename;

			// In auto-print mode the control disposes itself after the print dialog, and this
			// handler turns that into closing the form.
			reportPreviewControl1.Disposed += new EventHandler(OnPreviewControlDisposed);
		}

		/// <summary>
		/// When preview control is disposed.
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">Event parameters.</param>
		private void OnPreviewControlDisposed(object sender, EventArgs e)
		{
			try
			{
				Close();
			}
			catch (Exception exc)
			{
				ErrorHandler.HandleException(exc, "Failed to close audit print preview window.");
			}
		}

		/// <summary>
		/// When form is shown.
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">Event parameters.</param>
		private void OnFormShown(object sender, EventArgs e)
		{
			// Closes any wait message still open once the form is visible; a failure here is
			// ignored so it cannot stop the preview from showing.
			try
			{
				Utilities.CloseWaitMessage();
			}
			catch (Exception)
			{
				// Don't care
			}//try..catch..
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.reportPreviewControl1 = new GalraNo.AuditReportTool.Report.ReportPreviewControl();
			this.SuspendLayout();
			// 
			// reportPreviewControl1
			// 
			this.reportPreviewControl1.AutoPrint = false;
			this.reportPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.reportPreviewControl1.Location = new System.Drawing.Point(0, 0);
			this.reportPreviewControl1.Name = "reportPreviewControl1";
			this.reportPreviewControl1.ReportFile = "";
			this.reportPreviewControl1.Size = new System.Drawing.Size(412, 325);
			this.reportPreviewControl1.TabIndex = 0;
			// 
			// ReportPreviewForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(412, 325);
			this.Controls.Add(this.reportPreviewControl1);
			this.MinimizeBox = false;
			this.Name = "ReportPreviewForm";
			this.ShowIcon = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ReportPreviewForm";
			this.Shown += new System.EventHandler(this.OnFormShown);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
