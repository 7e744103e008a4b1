namespace GalraNo.AuditReportTool.Controls
{
    partial class AuditDetailControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Label _titleLabel;
        private GalraNo.Controls.GradientLabel gradientLabel1;
        private System.Windows.Forms.ListView _auditDisplayListView;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private TreeListViewExtended _auditDisplayControl;
        private System.Windows.Forms.TextBox txtDataTrailSearch;
        private System.Windows.Forms.Button btnDataTrailSearchClear;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new System.Windows.Forms.ListViewItem.ListViewSubItem[] {
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Encounter Date:", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.ButtonFace, new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)))),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "5/3/2004 11:49:06 AM", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0))))}, -1);
            System.Windows.Forms.ListViewItem listViewItem2 = new System.Windows.Forms.ListViewItem(new string[] {
            "Location:",
            "Main Office"}, -1, System.Drawing.Color.Empty, System.Drawing.SystemColors.MenuBar, null);
            this._titleLabel = new System.Windows.Forms.Label();
            this.gradientLabel1 = new GalraNo.Controls.GradientLabel();
            this._auditDisplayListView = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this._auditDisplayControl = new GalraNo.AuditReportTool.Controls.TreeListViewExtended();
            this.txtDataTrailSearch = new System.Windows.Forms.TextBox();
            this.btnDataTrailSearchClear = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this._auditDisplayControl)).BeginInit();
            this.SuspendLayout();
            // 
            // _titleLabel
            // 
            this._titleLabel.AutoSize = true;
            this._titleLabel.BackColor = System.Drawing.Color.Transparent;
            this._titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._titleLabel.Location = new System.Drawing.Point(11, 4);
            this._titleLabel.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this._titleLabel.Name = "_titleLabel";
            this._titleLabel.Size = new System.Drawing.Size(198, 20);
            this._titleLabel.TabIndex = 0;
            this._titleLabel.Text = "Diagnosis Audit Detail";
            // 
            // gradientLabel1
            // 
            this.gradientLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gradientLabel1.ColorBegin = System.Drawing.SystemColors.Desktop;
            this.gradientLabel1.ColorEnd = System.Drawing.Color.White;
            this.gradientLabel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientLabel1.Location = new System.Drawing.Point(13, 30);
            this.gradientLabel1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.gradientLabel1.MatchParentSize = false;
            this.gradientLabel1.Name = "gradientLabel1";
            this.gradientLabel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel1.NGBorderWidth = 1;
            this.gradientLabel1.RoundedEdgeRadius = 0;
            this.gradientLabel1.Size = new System.Drawing.Size(720, 4);
            this.gradientLabel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Custom;
            this.gradientLabel1.TabIndex = 3;
            this.gradientLabel1.WordWrap = true;
            // 
            // _auditDisplayListView
            // 
            this._auditDisplayListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._auditDisplayListView.BackColor = System.Drawing.SystemColors.Window;
            this._auditDisplayListView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._auditDisplayListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this._auditDisplayListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this._auditDisplayListView.HideSelection = false;
            listViewItem1.UseItemStyleForSubItems = false;
            this._auditDisplayListView.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1,
            listViewItem2});
            this._auditDisplayListView.Location = new System.Drawing.Point(13, 37);
            this._auditDisplayListView.Margin = new System.Windows.Forms.Padding(4);
            this._auditDisplayListView.MultiSelect = false;
            this._auditDisplayListView.Name = "_auditDisplayListView";
            this._auditDisplayListView.ShowGroups = false;
            this._auditDisplayListView.Size = new System.Drawing.Size(958, 283);
            this._auditDisplayListView.TabIndex = 4;
            this._auditDisplayListView.UseCompatibleStateImageBehavior = false;
            this._auditDisplayListView.View = System.Windows.Forms.View.Details;
            this._auditDisplayListView.Visible = false;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Type";
            this.columnHeader1.Width = 130;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Value";
            this.columnHeader2.Width = 300;
            // 
            // _auditDisplayControl
            // 
            this._auditDisplayControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._auditDisplayControl.dataTrailNodeData = null;
            this._auditDisplayControl.dataTrailNodeName = null;
            this._auditDisplayControl.Images = null;
            this._auditDisplayControl.Location = new System.Drawing.Point(13, 37);
            this._auditDisplayControl.Margin = new System.Windows.Forms.Padding(4);
            this._auditDisplayControl.MultiSelect = false;
            this._auditDisplayControl.Name = "_auditDisplayControl";
            this._auditDisplayControl.Size = new System.Drawing.Size(720, 236);
            this._auditDisplayControl.TabIndex = 5;
            // 
            // txtDataTrailSearch
            // 
            this.txtDataTrailSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDataTrailSearch.ForeColor = System.Drawing.Color.Silver;
            this.txtDataTrailSearch.Location = new System.Drawing.Point(481, 3);
            this.txtDataTrailSearch.Margin = new System.Windows.Forms.Padding(4);
            this.txtDataTrailSearch.Name = "txtDataTrailSearch";
            this.txtDataTrailSearch.Size = new System.Drawing.Size(215, 22);
            this.txtDataTrailSearch.TabIndex = 31;
            this.txtDataTrailSearch.Text = "Start typing here to search";
            this.txtDataTrailSearch.TextChanged += new System.EventHandler(this.txtDataTrailSearch_TextChanged);
            this.txtDataTrailSearch.Enter += new System.EventHandler(this.txtDataTrailSearch_Enter);
            this.txtDataTrailSearch.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtDataTrailSearch_KeyPress);
            this.txtDataTrailSearch.Leave += new System.EventHandler(this.txtDataTrailSearch_Leave);
            // 
            // btnDataTrailSearchClear
            // 
            this.btnDataTrailSearchClear.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDataTrailSearchClear.Location = new System.Drawing.Point(699, 2);
            this.btnDataTrailSearchClear.Name = "btnDataTrailSearchClear";
            this.btnDataTrailSearchClear.Size = new System.Drawing.Size(25, 25);
            this.btnDataTrailSearchClear.TabIndex = 33;
            this.btnDataTrailSearchClear.Text = "X";
            this.btnDataTrailSearchClear.UseVisualStyleBackColor = true;
            this.btnDataTrailSearchClear.Visible = false;
            this.btnDataTrailSearchClear.Click += new System.EventHandler(this.btnDataTrailSearchClear_Click);
            // 
            // AuditDetailControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnDataTrailSearchClear);
            this.Controls.Add(this.txtDataTrailSearch);
            this.Controls.Add(this._auditDisplayControl);
            this.Controls.Add(this._auditDisplayListView);
            this.Controls.Add(this.gradientLabel1);
            this.Controls.Add(this._titleLabel);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "AuditDetailControl";
            this.Size = new System.Drawing.Size(985, 332);
            this.Load += new System.EventHandler(this.OnControlLoad);
            ((System.ComponentModel.ISupportInitialize)(this._auditDisplayControl)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
