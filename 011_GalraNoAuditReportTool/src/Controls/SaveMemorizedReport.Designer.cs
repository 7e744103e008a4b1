namespace GalraNo.AuditReportTool.Controls
{
    using System.ComponentModel;
    using System.Windows.Forms;

    /// <summary>
    /// Memorized report UI.
    /// </summary>
    public partial class SaveMemorizedReport
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SaveMemorizedReport));
            saveAsNameTextBox = new TextBox();
            saveAsLabel = new Label();
            allowToRunLabel = new Label();
            allowToModifyLabel = new Label();
            allowToSaveLabel = new Label();
            saveButton = new Button();
            closeButton = new Button();
            _ReportTypeLabel = new Label();
            _reportTypeCombo = new ComboBox();
            savePic = new PictureBox();
            allowToSaveComboBox = new Controls.CComboBox.CheckedComboBox();
            allowToSaveContextMenuStrip = new ContextMenuStrip(components);
            selectAllSaveToolStripMenuItem = new ToolStripMenuItem();
            deselectAllSavetoolStripMenuItem1 = new ToolStripMenuItem();
            allowToModifyComboBox = new Controls.CComboBox.CheckedComboBox();
            allowToModifyContextMenuStrip = new ContextMenuStrip(components);
            selectAllModifyToolStripMenuItem = new ToolStripMenuItem();
            deselectAllModifyToolStripMenuItem = new ToolStripMenuItem();
            allowToRunComboBox = new Controls.CComboBox.CheckedComboBox();
            allowToRunContextMenuStrip = new ContextMenuStrip(components);
            selectAllRunToolStripMenuItem = new ToolStripMenuItem();
            deSelectAllRunToolStripMenuItem = new ToolStripMenuItem();
            ((ISupportInitialize)(savePic)).BeginInit();
            allowToSaveContextMenuStrip.SuspendLayout();
            allowToModifyContextMenuStrip.SuspendLayout();
            allowToRunContextMenuStrip.SuspendLayout();
            SuspendLayout();

            // 
            // saveAsNameTextBox
            // 
            saveAsNameTextBox.Location = new System.Drawing.Point(30, 42);
            saveAsNameTextBox.MaxLength = 30;
            saveAsNameTextBox.Name = "saveAsNameTextBox";
            saveAsNameTextBox.Size = new System.Drawing.Size(239, 22);
            saveAsNameTextBox.TabIndex = 1;

            // 
            // saveAsLabel
            // 
            saveAsLabel.AutoSize = true;
            saveAsLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            saveAsLabel.ForeColor = System.Drawing.Color.Red;
            saveAsLabel.Location = new System.Drawing.Point(27, 21);
            saveAsLabel.Name = "saveAsLabel";
            saveAsLabel.Size = new System.Drawing.Size(72, 17);
            saveAsLabel.TabIndex = 1;
            saveAsLabel.Text = "Save As:";

            // 
            // allowToRunLabel
            // 
            allowToRunLabel.AutoSize = true;
            allowToRunLabel.Location = new System.Drawing.Point(27, 127);
            allowToRunLabel.Name = "allowToRunLabel";
            allowToRunLabel.Size = new System.Drawing.Size(95, 17);
            allowToRunLabel.TabIndex = 3;
            allowToRunLabel.Text = "Allow To Run:";

            // 
            // allowToModifyLabel
            // 
            allowToModifyLabel.AutoSize = true;
            allowToModifyLabel.Location = new System.Drawing.Point(27, 183);
            allowToModifyLabel.Name = "allowToModifyLabel";
            allowToModifyLabel.Size = new System.Drawing.Size(105, 17);
            allowToModifyLabel.TabIndex = 4;
            allowToModifyLabel.Text = "Allow to Modify:";

            // 
            // allowToSaveLabel
            // 
            allowToSaveLabel.AutoSize = true;
            allowToSaveLabel.Location = new System.Drawing.Point(31, 238);
            allowToSaveLabel.Name = "allowToSaveLabel";
            allowToSaveLabel.Size = new System.Drawing.Size(101, 17);
            allowToSaveLabel.TabIndex = 5;
            allowToSaveLabel.Text = "Allow To Save:";

            // 
            // saveButton
            // 
            saveButton.Location = new System.Drawing.Point(104, 311);
            saveButton.Name = "saveButton";
            saveButton.Size = new System.Drawing.Size(106, 33);
            saveButton.TabIndex = 6;
            saveButton.Text = "Save";
            saveButton.UseVisualStyleBackColor = true;
            saveButton.Click += new System.EventHandler(OnSaveClicked);

            // 
            // closeButton
            // 
            closeButton.Location = new System.Drawing.Point(215, 311);
            closeButton.Name = "closeButton";
            closeButton.Size = new System.Drawing.Size(106, 33);
            closeButton.TabIndex = 8;
            closeButton.Text = "Close";
            closeButton.UseVisualStyleBackColor = true;
            closeButton.Click += new System.EventHandler(OnCancelClicked);

            // 
            // _ReportTypeLabel
            // 
            _ReportTypeLabel.AutoSize = true;
            _ReportTypeLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            _ReportTypeLabel.ForeColor = System.Drawing.Color.Red;
            _ReportTypeLabel.Location = new System.Drawing.Point(27, 69);
            _ReportTypeLabel.Margin = new Padding(3, 2, 3, 2);
            _ReportTypeLabel.Name = "_ReportTypeLabel";
            _ReportTypeLabel.Size = new System.Drawing.Size(98, 17);
            _ReportTypeLabel.TabIndex = 2;
            _ReportTypeLabel.Text = "Report Type";

            // 
            // _reportTypeCombo
            // 
            _reportTypeCombo.FormattingEnabled = true;
            _reportTypeCombo.Location = new System.Drawing.Point(30, 91);
            _reportTypeCombo.Name = "_reportTypeCombo";
            _reportTypeCombo.Size = new System.Drawing.Size(291, 24);
            _reportTypeCombo.TabIndex = 9;

            // 
            // savePic
            // 
            savePic.Image = Properties.Resources.save;
            savePic.Location = new System.Drawing.Point(286, 21);
            savePic.Margin = new Padding(3, 2, 3, 2);
            savePic.Name = "savePic";
            savePic.Size = new System.Drawing.Size(35, 32);
            savePic.SizeMode = PictureBoxSizeMode.StretchImage;
            savePic.TabIndex = 44;
            savePic.TabStop = false;

            // 
            // allowToSaveComboBox
            // 
            allowToSaveComboBox.CheckOnClick = true;
            allowToSaveComboBox.ContextMenuStrip = allowToSaveContextMenuStrip;
            allowToSaveComboBox.DrawMode = DrawMode.OwnerDrawVariable;
            allowToSaveComboBox.DropDownHeight = 1;
            allowToSaveComboBox.FormattingEnabled = true;
            allowToSaveComboBox.IntegralHeight = false;
            allowToSaveComboBox.Location = new System.Drawing.Point(34, 258);
            allowToSaveComboBox.Name = "allowToSaveComboBox";
            allowToSaveComboBox.Size = new System.Drawing.Size(287, 23);
            allowToSaveComboBox.TabIndex = 5;
            allowToSaveComboBox.ValueSeparator = ", ";

            // 
            // allowToSaveContextMenuStrip
            // 
            allowToSaveContextMenuStrip.ImageScalingSize = new System.Drawing.Size(20, 20);
            allowToSaveContextMenuStrip.Items.AddRange(new ToolStripItem[] { selectAllSaveToolStripMenuItem, deselectAllSavetoolStripMenuItem1 });
            allowToSaveContextMenuStrip.Name = "allowToSaveContextMenuStrip";
            allowToSaveContextMenuStrip.Size = new System.Drawing.Size(158, 52);

            // 
            // selectAllSaveToolStripMenuItem
            // 
            selectAllSaveToolStripMenuItem.Name = "selectAllSaveToolStripMenuItem";
            selectAllSaveToolStripMenuItem.Size = new System.Drawing.Size(157, 24);
            selectAllSaveToolStripMenuItem.Text = "Select All";
            selectAllSaveToolStripMenuItem.Click += new System.EventHandler(AllowToSaveContextMenuStrip_Click);

            // 
            // deselectAllSavetoolStripMenuItem1
            // 
            deselectAllSavetoolStripMenuItem1.Name = "deselectAllSavetoolStripMenuItem1";
            deselectAllSavetoolStripMenuItem1.Size = new System.Drawing.Size(157, 24);
            deselectAllSavetoolStripMenuItem1.Text = "Deselect All";
            deselectAllSavetoolStripMenuItem1.Click += new System.EventHandler(AllowToSaveContextMenuStrip_Click);

            // 
            // allowToModifyComboBox
            // 
            allowToModifyComboBox.CheckOnClick = true;
            allowToModifyComboBox.ContextMenuStrip = allowToModifyContextMenuStrip;
            allowToModifyComboBox.DrawMode = DrawMode.OwnerDrawVariable;
            allowToModifyComboBox.DropDownHeight = 1;
            allowToModifyComboBox.FormattingEnabled = true;
            allowToModifyComboBox.IntegralHeight = false;
            allowToModifyComboBox.Location = new System.Drawing.Point(30, 203);
            allowToModifyComboBox.Name = "allowToModifyComboBox";
            allowToModifyComboBox.Size = new System.Drawing.Size(291, 23);
            allowToModifyComboBox.TabIndex = 4;
            allowToModifyComboBox.ValueSeparator = ", ";

            // 
            // allowToModifyContextMenuStrip
            // 
            allowToModifyContextMenuStrip.ImageScalingSize = new System.Drawing.Size(20, 20);
            allowToModifyContextMenuStrip.Items.AddRange(new ToolStripItem[] { selectAllModifyToolStripMenuItem, deselectAllModifyToolStripMenuItem });
            allowToModifyContextMenuStrip.Name = "allowToModifyContextMenuStrip";
            allowToModifyContextMenuStrip.Size = new System.Drawing.Size(158, 52);

            // 
            // selectAllModifyToolStripMenuItem
            // 
            selectAllModifyToolStripMenuItem.Name = "selectAllModifyToolStripMenuItem";
            selectAllModifyToolStripMenuItem.Size = new System.Drawing.Size(157, 24);
            selectAllModifyToolStripMenuItem.Text = "Select All";
            selectAllModifyToolStripMenuItem.Click += new System.EventHandler(AllowToModifyContextMenuStrip_Click);

            // 
            // deselectAllModifyToolStripMenuItem
            // 
            deselectAllModifyToolStripMenuItem.Name = "deselectAllModifyToolStripMenuItem";
            deselectAllModifyToolStripMenuItem.Size = new System.Drawing.Size(157, 24);
            deselectAllModifyToolStripMenuItem.Text = "Deselect All";
            deselectAllModifyToolStripMenuItem.Click += new System.EventHandler(AllowToModifyContextMenuStrip_Click);

            // 
            // allowToRunComboBox
            // 
            allowToRunComboBox.CheckOnClick = true;
            allowToRunComboBox.ContextMenuStrip = allowToRunContextMenuStrip;
            allowToRunComboBox.DrawMode = DrawMode.OwnerDrawVariable;
            allowToRunComboBox.DropDownHeight = 1;
            allowToRunComboBox.FormattingEnabled = true;
            allowToRunComboBox.IntegralHeight = false;
            allowToRunComboBox.Location = new System.Drawing.Point(30, 147);
            allowToRunComboBox.Name = "allowToRunComboBox";
            allowToRunComboBox.Size = new System.Drawing.Size(291, 23);
            allowToRunComboBox.TabIndex = 3;
            allowToRunComboBox.ValueSeparator = ", ";

            // 
            // allowToRunContextMenuStrip
            // 
            allowToRunContextMenuStrip.ImageScalingSize = new System.Drawing.Size(20, 20);
            allowToRunContextMenuStrip.Items.AddRange(new ToolStripItem[] { selectAllRunToolStripMenuItem, deSelectAllRunToolStripMenuItem });
            allowToRunContextMenuStrip.Name = "allowToRunContextMenuStrip";
            allowToRunContextMenuStrip.Size = new System.Drawing.Size(158, 52);

            // 
            // selectAllRunToolStripMenuItem
            // 
            selectAllRunToolStripMenuItem.Name = "selectAllRunToolStripMenuItem";
            selectAllRunToolStripMenuItem.Size = new System.Drawing.Size(157, 24);
            selectAllRunToolStripMenuItem.Text = "Select All";
            selectAllRunToolStripMenuItem.Click += new System.EventHandler(AllowToRunContextMenuStrip_Click);

            // 
            // deSelectAllRunToolStripMenuItem
            // 
            deSelectAllRunToolStripMenuItem.Name = "deSelectAllRunToolStripMenuItem";
            deSelectAllRunToolStripMenuItem.Size = new System.Drawing.Size(157, 24);
            deSelectAllRunToolStripMenuItem.Text = "Deselect All";
            deSelectAllRunToolStripMenuItem.Click += new System.EventHandler(AllowToRunContextMenuStrip_Click);

            // 
            // SaveMemorizedReport
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(362, 374);
            Controls.Add(savePic);
            Controls.Add(_reportTypeCombo);
            Controls.Add(_ReportTypeLabel);
            Controls.Add(closeButton);
            Controls.Add(saveButton);
            Controls.Add(allowToSaveLabel);
            Controls.Add(allowToModifyLabel);
            Controls.Add(allowToRunLabel);
            Controls.Add(saveAsLabel);
            Controls.Add(saveAsNameTextBox);
            Controls.Add(allowToSaveComboBox);
            Controls.Add(allowToModifyComboBox);
            Controls.Add(allowToRunComboBox);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "SaveMemorizedReport";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Memorize Report";
            ((ISupportInitialize)(this.savePic)).EndInit();
            this.allowToSaveContextMenuStrip.ResumeLayout(false);
            this.allowToModifyContextMenuStrip.ResumeLayout(false);
            this.allowToRunContextMenuStrip.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
        #region Variables
        private IContainer components;
        private Controls.CComboBox.CheckedComboBox allowToRunComboBox;
        private Controls.CComboBox.CheckedComboBox allowToModifyComboBox;
        private Controls.CComboBox.CheckedComboBox allowToSaveComboBox;
        private TextBox saveAsNameTextBox;
        private Label saveAsLabel;
        private Label allowToRunLabel;
        private Label allowToModifyLabel;
        private Label allowToSaveLabel;
        private Button saveButton;
        private Button closeButton;
        private Label _ReportTypeLabel;
        private ComboBox _reportTypeCombo;
        private PictureBox savePic;
        private ContextMenuStrip allowToRunContextMenuStrip;
        private ToolStripMenuItem selectAllRunToolStripMenuItem;
        private ToolStripMenuItem deSelectAllRunToolStripMenuItem;
        private ContextMenuStrip allowToModifyContextMenuStrip;
        private ToolStripMenuItem selectAllModifyToolStripMenuItem;
        private ToolStripMenuItem deselectAllModifyToolStripMenuItem;
        private ContextMenuStrip allowToSaveContextMenuStrip;
        private ToolStripMenuItem selectAllSaveToolStripMenuItem;
        private ToolStripMenuItem deselectAllSavetoolStripMenuItem1;
        #endregion
    }
}
