namespace GalraNo.AuditReportTool.Controls
{
    partial class AuditViewControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private GalraNo.Controls.Grids.OutlookGrid _reportViewGrid;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Label _titleLabel;
        private System.Windows.Forms.ContextMenuStrip _gridColumnContextMenu;
        private System.Windows.Forms.ToolStripMenuItem resetToolStripMenuItem;
        public GalraNo.Controls.GradientPanel gradientPanel1;
        public System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Label lblTotalPages;
        private System.Windows.Forms.TextBox textBoxCurrentPage;
        private System.Windows.Forms.Button btnFirstPage;
        private System.Windows.Forms.Button btnLastPage;
        private System.Windows.Forms.Button btnPreviousPage;
        private System.Windows.Forms.Button btnNextPage;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this._titleLabel = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this._reportViewGrid = new GalraNo.Controls.Grids.OutlookGrid();
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.lblTotalPages = new System.Windows.Forms.Label();
            this.textBoxCurrentPage = new System.Windows.Forms.TextBox();
            this.btnFirstPage = new System.Windows.Forms.Button();
            this.btnLastPage = new System.Windows.Forms.Button();
            this.btnPreviousPage = new System.Windows.Forms.Button();
            this.btnNextPage = new System.Windows.Forms.Button();
            this._gridColumnContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.resetToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._reportViewGrid)).BeginInit();
            this.gradientPanel1.SuspendLayout();
            this.panel4.SuspendLayout();
            this._gridColumnContextMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this._titleLabel);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(616, 28);
            this.panel1.TabIndex = 1;
            // 
            // _titleLabel
            // 
            this._titleLabel.AutoSize = true;
            this._titleLabel.BackColor = System.Drawing.Color.Transparent;
            this._titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._titleLabel.Location = new System.Drawing.Point(3, 6);
            this._titleLabel.Name = "_titleLabel";
            this._titleLabel.Size = new System.Drawing.Size(106, 16);
            this._titleLabel.TabIndex = 4;
            this._titleLabel.Text = "Audit Records";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this._reportViewGrid);
            this.panel2.Controls.Add(this.gradientPanel1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 28);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(616, 535);
            this.panel2.TabIndex = 2;
            // 
            // _reportViewGrid
            // 
            this._reportViewGrid.AutoSort = true;
            this._reportViewGrid.CollapseIcon = null;
            this._reportViewGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this._reportViewGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this._reportViewGrid.ExpandIcon = null;
            this._reportViewGrid.Location = new System.Drawing.Point(0, 0);
            this._reportViewGrid.Name = "_reportViewGrid";
            this._reportViewGrid.PointerIcon = null;
            this._reportViewGrid.Size = new System.Drawing.Size(616, 505);
            this._reportViewGrid.SortColumnsArray = new int[0];
            this._reportViewGrid.SortedColumnCellStyle = null;
            this._reportViewGrid.SortWithinGroup = false;
            this._reportViewGrid.TabIndex = 0;
            this._reportViewGrid.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.OnGridColumnHeaderMouseClicked);
            this._reportViewGrid.SelectionChanged += new System.EventHandler(this.OnAuditSelectionChanged);
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this.gradientPanel1.Controls.Add(this.panel4);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 505);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorder = GalraNo.Controls.Drawing.NGBorderStyles.None;
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.LightGray;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(616, 30);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 1;
            // 
            // panel4
            // 
            this.panel4.BackColor = System.Drawing.Color.Transparent;
            this.panel4.Controls.Add(this.lblTotalPages);
            this.panel4.Controls.Add(this.textBoxCurrentPage);
            this.panel4.Controls.Add(this.btnFirstPage);
            this.panel4.Controls.Add(this.btnLastPage);
            this.panel4.Controls.Add(this.btnPreviousPage);
            this.panel4.Controls.Add(this.btnNextPage);
            this.panel4.Enabled = false;
            this.panel4.Location = new System.Drawing.Point(190, 1);
            this.panel4.Margin = new System.Windows.Forms.Padding(2);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(236, 28);
            this.panel4.TabIndex = 13;
            // 
            // lblTotalPages
            // 
            this.lblTotalPages.AutoSize = true;
            this.lblTotalPages.Location = new System.Drawing.Point(124, 8);
            this.lblTotalPages.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblTotalPages.Name = "lblTotalPages";
            this.lblTotalPages.Size = new System.Drawing.Size(0, 13);
            this.lblTotalPages.TabIndex = 12;
            this.lblTotalPages.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // textBoxCurrentPage
            // 
            this.textBoxCurrentPage.BackColor = System.Drawing.SystemColors.Window;
            this.textBoxCurrentPage.Location = new System.Drawing.Point(76, 5);
            this.textBoxCurrentPage.Margin = new System.Windows.Forms.Padding(2);
            this.textBoxCurrentPage.Name = "textBoxCurrentPage";
            this.textBoxCurrentPage.Size = new System.Drawing.Size(44, 20);
            this.textBoxCurrentPage.TabIndex = 11;
            this.textBoxCurrentPage.TextChanged += new System.EventHandler(this.textBoxCurrentPage_TextChanged);
            this.textBoxCurrentPage.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxCurrentPage_KeyPress);
            // 
            // btnFirstPage
            // 
            this.btnFirstPage.Location = new System.Drawing.Point(2, 2);
            this.btnFirstPage.Margin = new System.Windows.Forms.Padding(2);
            this.btnFirstPage.Name = "btnFirstPage";
            this.btnFirstPage.Size = new System.Drawing.Size(32, 23);
            this.btnFirstPage.TabIndex = 7;
            this.btnFirstPage.Text = "<<";
            this.btnFirstPage.UseVisualStyleBackColor = true;
            this.btnFirstPage.Click += new System.EventHandler(this.btnFirstPage_Click);
            // 
            // btnLastPage
            // 
            this.btnLastPage.Location = new System.Drawing.Point(201, 2);
            this.btnLastPage.Margin = new System.Windows.Forms.Padding(2);
            this.btnLastPage.Name = "btnLastPage";
            this.btnLastPage.Size = new System.Drawing.Size(32, 23);
            this.btnLastPage.TabIndex = 10;
            this.btnLastPage.Text = ">>";
            this.btnLastPage.UseVisualStyleBackColor = true;
            this.btnLastPage.Click += new System.EventHandler(this.btnLastPage_Click);
            // 
            // btnPreviousPage
            // 
            this.btnPreviousPage.Location = new System.Drawing.Point(39, 2);
            this.btnPreviousPage.Margin = new System.Windows.Forms.Padding(2);
            this.btnPreviousPage.Name = "btnPreviousPage";
            this.btnPreviousPage.Size = new System.Drawing.Size(32, 23);
            this.btnPreviousPage.TabIndex = 8;
            this.btnPreviousPage.Text = "<";
            this.btnPreviousPage.UseVisualStyleBackColor = true;
            this.btnPreviousPage.Click += new System.EventHandler(this.btnPrevPage_Click);
            // 
            // btnNextPage
            // 
            this.btnNextPage.Location = new System.Drawing.Point(164, 2);
            this.btnNextPage.Margin = new System.Windows.Forms.Padding(2);
            this.btnNextPage.Name = "btnNextPage";
            this.btnNextPage.Size = new System.Drawing.Size(32, 23);
            this.btnNextPage.TabIndex = 9;
            this.btnNextPage.Text = ">";
            this.btnNextPage.UseVisualStyleBackColor = true;
            this.btnNextPage.Click += new System.EventHandler(this.btnNxtPage_Click);
            // 
            // _gridColumnContextMenu
            // 
            this._gridColumnContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.resetToolStripMenuItem});
            this._gridColumnContextMenu.Name = "_gridColumnContextMenu";
            this._gridColumnContextMenu.Size = new System.Drawing.Size(103, 26);
            // 
            // resetToolStripMenuItem
            // 
            this.resetToolStripMenuItem.Name = "resetToolStripMenuItem";
            this.resetToolStripMenuItem.Size = new System.Drawing.Size(102, 22);
            this.resetToolStripMenuItem.Text = "Reset";
            this.resetToolStripMenuItem.Click += new System.EventHandler(this.OnResetColumnsClicked);
            // 
            // AuditViewControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Name = "AuditViewControl";
            this.Size = new System.Drawing.Size(616, 563);
            this.Load += new System.EventHandler(this.OnControlLoad);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this._reportViewGrid)).EndInit();
            this.gradientPanel1.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.panel4.PerformLayout();
            this._gridColumnContextMenu.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
