using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using GalraNo.AuditReportTool.Common;

namespace GalraNo.AuditReportTool.Report
{
	/// <summary>
	/// Audit print preview user control implementation.
	/// </summary>
	public class ReportPreviewControl : UserControl
	{
		private bool _bAutoPrint = false;
		private bool _bWaitForComplete = false;
		private string _sFilename = String.Empty;
		private System.ComponentModel.IContainer components;
		private ToolStrip _mainToolStrip;
		private WebBrowser _browserControl;
		private ToolStripButton _printToolStripButton;

		/// <summary>
		/// Initializes an instance of a ReportPreviewControl object.
		/// </summary>
		public ReportPreviewControl()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Loads the report to be viewed.
		/// </summary>
		/// <param name="sFilename">Full path to report to be loaded.</param>
		/// <exception cref="Exception">
		/// Thrown if the report cannot be loaded.
		/// </exception>
		public void LoadReport(string sFilename)
		{
			// Navigation is asynchronous, so the caller is held here until OnDocumentCompleted
			// clears the flag; the temporary file has been deleted by the time this returns.
			try
			{
				// An empty path returns quietly without showing the wait message.
				if (sFilename == string.Empty)
				{
					return;
				}//if..

				Utilities.ShowWaitMessage("Loading report...", true);
				ReportFile = sFilename;
				_browserControl.Navigate(ReportFile);

				// We have to wait for document to fully load.
				_bWaitForComplete = true;
				// This loop ends only when OnDocumentCompleted clears the flag. DoEvents pumps
				// messages so that event can be raised on this same UI thread.
				while (_bWaitForComplete == true)
				{
					Application.DoEvents();
				}//while..

				Utilities.CloseWaitMessage();
			}
			catch (Exception exc)
			{
				// The wait message is closed before rethrowing so it does not stay on screen; the
				// original error is kept as the inner exception.
				Utilities.CloseWaitMessage();
				throw new Exception("Failed to load report.", exc);
			}
		}

		/// <summary>
		/// When control is first loaded...
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">Event arguments.</param>
		private void OnControlLoad(object sender, EventArgs e)
		{
			try
			{
				if (AutoPrint)
				{
					// Input stays disabled while the report loads and the print dialog is up.
					Enabled = false;
					LoadReport(ReportFile);
					Application.DoEvents();

					// Show the print dialog.
					_browserControl.ShowPrintDialog();
					Application.DoEvents();

					// Close preview form.
					Enabled = true;
					// Disposing the control raises Disposed, which the hosting ReportPreviewForm
					// handles by closing itself.
					base.Dispose();
				}
				else
				{
					LoadReport(ReportFile);
				}//if..
			}
			catch (Exception exc)
			{
				// Re-enabled on failure so the preview is not left unusable.
				Enabled = true;
				ErrorHandler.HandleException(exc, "Failed to load audit report preview control.");
			}
		}

		/// <summary>
		/// When print button is clicked...
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">Event arguments.</param>
		private void OnPrintClicked(object sender, EventArgs e)
		{
			try
			{
				Enabled = false;
				_browserControl.ShowPrintDialog();
				Enabled = true;
			}
			catch (Exception exc)
			{
				Enabled = true;
				ErrorHandler.HandleException(exc, "Failed to print audit report.");
			}
		}

		/// <summary>
		/// When report has been processed...
		/// </summary>
		/// <param name="sender">Sender of the event.</param>
		/// <param name="e">Event arguments.</param>
		private void OnDocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
		{
			try
			{
				// The report is a temporary file and is removed once rendered; ReportFile then
				// names a file that no longer exists.
				if (File.Exists(ReportFile))
				{
					File.Delete(ReportFile);
				}//if..

				_bWaitForComplete = false;
			}
			catch (Exception exc)
			{
				// The flag is cleared even when the delete fails, so the wait loop in LoadReport
				// still ends.
				_bWaitForComplete = false;
				ErrorHandler.HandleException(exc, "Failed to handle audit report rendering.");
			}
		}

		/// <summary>
		/// Gets or sets whether the control should automatically open the print dialog on load and then close.
		/// </summary>
		public bool AutoPrint
		{
			get
			{
				return _bAutoPrint;
			}
			set
			{
				_bAutoPrint = value;
			}
		}

		/// <summary>
		/// FUll path to the file to load into preview control.
		/// </summary>
		public string ReportFile
		{
			get
			{
				return _sFilename;
			}
			set
			{
				_sFilename = value;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			_mainToolStrip = new System.Windows.Forms.ToolStrip();
			_printToolStripButton = new System.Windows.Forms.ToolStripButton();
			_browserControl = new System.Windows.Forms.WebBrowser();
			_mainToolStrip.SuspendLayout();
			this.SuspendLayout();
			_mainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			_mainToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            _printToolStripButton});
			_mainToolStrip.Location = new System.Drawing.Point(0, 0);
			_mainToolStrip.Name = "_mainToolStrip";
			_mainToolStrip.Size = new System.Drawing.Size(946, 25);
			_mainToolStrip.TabIndex = 0;
			_printToolStripButton.Image = global::GalraNo.AuditReportTool.Properties.Resources.printer_16x16;
			_printToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
			_printToolStripButton.Name = "_printToolStripButton";
			_printToolStripButton.Size = new System.Drawing.Size(49, 22);
			_printToolStripButton.Text = "Print";
			_printToolStripButton.Click += new System.EventHandler(OnPrintClicked);
			_browserControl.AllowNavigation = false;
			_browserControl.AllowWebBrowserDrop = false;
			_browserControl.Dock = System.Windows.Forms.DockStyle.Fill;
			_browserControl.IsWebBrowserContextMenuEnabled = false;
			_browserControl.Location = new System.Drawing.Point(0, 25);
			_browserControl.MinimumSize = new System.Drawing.Size(20, 20);
			_browserControl.Name = "_browserControl";
			_browserControl.Size = new System.Drawing.Size(946, 760);
			_browserControl.TabIndex = 1;
			_browserControl.WebBrowserShortcutsEnabled = false;
			_browserControl.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(OnDocumentCompleted);
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(_browserControl);
			this.Controls.Add(_mainToolStrip);
			this.Name = "ReportPreviewControl";
			this.Size = new System.Drawing.Size(946, 785);
			this.Load += new System.EventHandler(OnControlLoad);
			_mainToolStrip.ResumeLayout(false);
			_mainToolStrip.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
