namespace GalraNo.Controls.Grids
{
    partial class NG_OLDataGridViewArea
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.messageList1 = new GalraNo.Controls.Grids.NG_OLDataGridView();
            this.headerStrip1 = new GalraNo.Controls.Grids.HeaderStrip();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.headerStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // messageList1
            // 
            this.messageList1.AlternatingRowColor = System.Drawing.SystemColors.Window;
            this.messageList1.BackColor = System.Drawing.SystemColors.Window;
            this.messageList1.Data = null;
            this.messageList1.DateColumnHeaderText = "DateTime";
            this.messageList1.DateColumnVisible = true;
            this.messageList1.DisplayAlternatingRowColors = true;
            this.messageList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.messageList1.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.messageList1.Location = new System.Drawing.Point(0, 25);
            this.messageList1.MultiLineFontColor = System.Drawing.Color.DarkGray;
            this.messageList1.Name = "messageList1";
            this.messageList1.PointerIcon = null;
            this.messageList1.Size = new System.Drawing.Size(417, 460);
            this.messageList1.TabIndex = 1;
            this.messageList1.TextLinesInRow = 2;
            this.messageList1.TitleColumnHeaderText = "Description";
            // 
            // headerStrip1
            // 
            this.headerStrip1.AutoSize = false;
            this.headerStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.headerStrip1.Font = new System.Drawing.Font("Arial", 12.75F, System.Drawing.FontStyle.Bold);
            this.headerStrip1.ForeColor = System.Drawing.Color.White;
            this.headerStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.headerStrip1.HeaderBackgroundEndColor = System.Drawing.Color.Silver;
            this.headerStrip1.HeaderBackgroundStartColor = System.Drawing.Color.White;
            this.headerStrip1.HeaderFontColor = System.Drawing.Color.White;
            this.headerStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripLabel1});
            this.headerStrip1.Location = new System.Drawing.Point(0, 0);
            this.headerStrip1.Name = "headerStrip1";
            this.headerStrip1.Size = new System.Drawing.Size(417, 25);
            this.headerStrip1.TabIndex = 0;
            this.headerStrip1.Text = "headerStrip1";
            this.headerStrip1.UseHeaderStyleColorScheme = true;
            // 
            // toolStripLabel1
            // 
            this.toolStripLabel1.Name = "toolStripLabel1";
            this.toolStripLabel1.Size = new System.Drawing.Size(52, 22);
            this.toolStripLabel1.Text = "Inbox";
            // 
            // NG_OLDataGridViewArea
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.messageList1);
            this.Controls.Add(this.headerStrip1);
            this.Name = "NG_OLDataGridViewArea";
            this.Size = new System.Drawing.Size(417, 485);
            this.Load += new System.EventHandler(this.MessageArea_Load);
            this.headerStrip1.ResumeLayout(false);
            this.headerStrip1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private HeaderStrip headerStrip1;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private NG_OLDataGridView messageList1;
    }
}
