/*
 * A maximized window that hosts a log viewer control and keeps that control sized to the form.
 */
using GalraNo.iFX.Utilities.LogViewer;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool
{
    public class TraceForm : Form
    {
        private IContainer components;
        public LogViewerControl logViewerControl1;

        public TraceForm()
        {
            InitializeComponent();
        }

        private void OnSizeChanged(object sender, EventArgs e)
        {
            // Sets the control to the form's width less 15 and its full height; a 1115 by 700 form
            // gives a 1100 by 700 control.
            TraceForm form = sender as TraceForm;
            if (form != null)
                logViewerControl1.Size = new Size(form.Size.Width - 15, form.Size.Height);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.logViewerControl1 = new LogViewerControl();
            this.SuspendLayout();
            // 
            // logViewerControl1
            // 
            this.logViewerControl1.AllowDrop = true;
            this.logViewerControl1.ArchiveFolderName = null;
            this.logViewerControl1.ArchivePath = null;
            this.logViewerControl1.BackColor = SystemColors.Control;
            this.logViewerControl1.Location = new Point(0, -1);
            this.logViewerControl1.Margin = new Padding(4, 4, 4, 4);
            this.logViewerControl1.Name = "logViewerControl1";
            this.logViewerControl1.Size = new Size(1100, 650);
            this.logViewerControl1.TabIndex = 0;
            // 
            // TraceForm
            // 
            this.AutoScaleDimensions = new SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new Size(1099, 646);
            this.Controls.Add(this.logViewerControl1);
            this.Name = "TraceForm";
            this.Text = "Log Viewer";
            this.WindowState = FormWindowState.Maximized;
            this.SizeChanged += new EventHandler(this.OnSizeChanged);
            this.ResumeLayout(false);
        }
    }
}
