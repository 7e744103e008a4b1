using System;
using System.Windows.Forms;

namespace GalraNo.Controls
{
	partial class HoverTableControl
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		#region Component Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
			this.dgDataGrid = new System.Windows.Forms.DataGridView();
			this.dgcName = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dgcData = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.captionLabel = new GalraNo.Controls.AlwaysEnabledLabel();
			this.lblMoreInModule = new GalraNo.Controls.AlwaysEnabledLabel();
			((System.ComponentModel.ISupportInitialize)(this.dgDataGrid)).BeginInit();
			this.SuspendLayout();
			// 
			// dgDataGrid
			// 
			this.dgDataGrid.AllowUserToAddRows = false;
			this.dgDataGrid.AllowUserToDeleteRows = false;
			this.dgDataGrid.AllowUserToResizeColumns = false;
			this.dgDataGrid.AllowUserToResizeRows = false;
			this.dgDataGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(229)))), ((int)(((byte)(241)))));
			dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 8.25F);
			dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgDataGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
			this.dgDataGrid.ColumnHeadersHeight = 35;
			this.dgDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
			this.dgDataGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgcName,
            this.dgcData});
			dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
			dataGridViewCellStyle2.Font = new System.Drawing.Font("Segoe UI", 8.25F);
			dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
			dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
			this.dgDataGrid.DefaultCellStyle = dataGridViewCellStyle2;
			this.dgDataGrid.Enabled = false;
			this.dgDataGrid.EnableHeadersVisualStyles = false;
			this.dgDataGrid.Location = new System.Drawing.Point(1, 21);
			this.dgDataGrid.MaximumSize = new System.Drawing.Size(2000, 1000);
			this.dgDataGrid.MinimumSize = new System.Drawing.Size(50, 41);
			this.dgDataGrid.MultiSelect = false;
			this.dgDataGrid.Name = "dgDataGrid";
			this.dgDataGrid.ReadOnly = true;
			this.dgDataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			this.dgDataGrid.RowHeadersVisible = false;
			this.dgDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.None;
			this.dgDataGrid.Size = new System.Drawing.Size(504, 41);
			this.dgDataGrid.TabIndex = 0;
			this.dgDataGrid.SelectionChanged += new System.EventHandler(this.HoverTableControl_Load);
			// 
			// dgcName
			// 
			this.dgcName.HeaderText = "Column1";
			this.dgcName.Name = "dgcName";
			this.dgcName.ReadOnly = true;
			this.dgcName.Width = 250;
			// 
			// dgcData
			// 
			this.dgcData.HeaderText = "Column2";
			this.dgcData.Name = "dgcData";
			this.dgcData.ReadOnly = true;
			this.dgcData.Width = 250;
			// 
			// captionLabel
			// 
			this.captionLabel.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold);
			this.captionLabel.Location = new System.Drawing.Point(3, 0);
			this.captionLabel.Name = "captionLabel";
			this.captionLabel.Size = new System.Drawing.Size(254, 18);
			this.captionLabel.TabIndex = 2;
			this.captionLabel.Text = "Caption";
			// 
			// lblMoreInModule
			// 
			this.lblMoreInModule.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold);
			this.lblMoreInModule.Location = new System.Drawing.Point(1, 65);
			this.lblMoreInModule.Name = "lblMoreInModule";
			this.lblMoreInModule.Size = new System.Drawing.Size(254, 18);
			this.lblMoreInModule.TabIndex = 1;
			this.lblMoreInModule.Text = "Results truncated: More in module...";
			// 
			// HoverTableControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.lblMoreInModule);
			this.Controls.Add(this.dgDataGrid);
			this.Controls.Add(this.captionLabel);
			this.MaximumSize = new System.Drawing.Size(2000, 1000);
			this.Name = "HoverTableControl";
			this.Size = new System.Drawing.Size(505, 87);
			this.Load += new System.EventHandler(this.HoverTableControl_Load);
			((System.ComponentModel.ISupportInitialize)(this.dgDataGrid)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion

		private AlwaysEnabledLabel lblMoreInModule;
		private AlwaysEnabledLabel captionLabel;
		private System.Windows.Forms.DataGridView dgDataGrid;
		private System.Windows.Forms.DataGridViewTextBoxColumn dgcName;
		private System.Windows.Forms.DataGridViewTextBoxColumn dgcData;
	}
}
