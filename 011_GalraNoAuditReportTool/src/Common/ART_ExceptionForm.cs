/*
 * A Windows Forms error dialog that implements IExceptionForm and shows a bold, read-only custom
 * message beside a warning icon, with a collapsible pane for error details. Callers set
 * CustomMessage and ErrorDetails before the form loads, because the Load handler copies them into
 * the text boxes only once. On load the dialog opens collapsed at 459x165. The details button then
 * switches it between that size and 459x305, showing or hiding the details box.
 */
using GalraNo.Core.ExceptionHandling;
using System;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Common
{
    public class ART_ExceptionForm : Form, IExceptionForm
    {
        private System.ComponentModel.IContainer components = null;
        private TextBox tb_customMessage;
        private TextBox tb_errorDetail;
        private Button btn_ShowDetails;
        private Button btn_Dismiss;
        private PictureBox pictureBox1;

        public ART_ExceptionForm()
        {
            InitializeComponent();
        }

        public string TitleCaption { get; set; }
        public string CustomMessage { get; set; }
        public string ErrorMessage { get; set; }
        public string ErrorDetails { get; set; }

        

        /// <summary>
        /// The caption and size set here replace the designer values, so the form always opens
        /// collapsed whatever ClientSize InitializeComponent gave it.
        /// </summary>
        private void ART_ExceptionForm_Load(object sender, EventArgs e)
        {
            this.Text = "Audit Report Error";
            tb_customMessage.Text = CustomMessage;
            tb_errorDetail.Text = ErrorDetails;
            this.Size = new System.Drawing.Size(459, 165);
            btn_ShowDetails.Text = Char.ConvertFromUtf32(9660) + "   Details";
            tb_errorDetail.Visible = false;
        }

        /// <summary>
        /// The visibility of tb_errorDetail is the only toggle state. The button glyph, the form
        /// height and the visibility are always changed together, so they stay in step.
        /// </summary>
        private void btn_ShowDetails_Click(object sender, EventArgs e)
        {
            if (!tb_errorDetail.Visible)
            {
                this.btn_ShowDetails.Text = Char.ConvertFromUtf32(9650) + "   Details";
                this.Size = new System.Drawing.Size(459, 305);
                tb_errorDetail.Visible = true;
            }
            else
            {
                this.btn_ShowDetails.Text = Char.ConvertFromUtf32(9660) + "   Details";
                this.Size = new System.Drawing.Size(459, 165);
                tb_errorDetail.Visible = false;
            }
        }

        private void btn_Dismiss_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Disposes the designer's component container, when one exists, before the base form
        /// releases its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ART_ExceptionForm));
            this.tb_customMessage = new TextBox();
            this.tb_errorDetail = new TextBox();
            this.btn_ShowDetails = new Button();
            this.btn_Dismiss = new Button();
            this.pictureBox1 = new PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // tb_customMessage
            // 
            this.tb_customMessage.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            this.tb_customMessage.BorderStyle = BorderStyle.None;
            this.tb_customMessage.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tb_customMessage.Location = new System.Drawing.Point(98, 12);
            this.tb_customMessage.Multiline = true;
            this.tb_customMessage.Name = "tb_customMessage";
            this.tb_customMessage.ReadOnly = true;
            this.tb_customMessage.Size = new System.Drawing.Size(330, 71);
            this.tb_customMessage.TabIndex = 2;
            this.tb_customMessage.TabStop = false;
            // 
            // tb_errorDetail
            // 
            this.tb_errorDetail.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
            this.tb_errorDetail.Location = new System.Drawing.Point(15, 130);
            this.tb_errorDetail.Multiline = true;
            this.tb_errorDetail.Name = "tb_errorDetail";
            this.tb_errorDetail.ReadOnly = true;
            this.tb_errorDetail.ScrollBars = ScrollBars.Both;
            this.tb_errorDetail.Size = new System.Drawing.Size(413, 125);
            this.tb_errorDetail.TabIndex = 4;
            // 
            // btn_ShowDetails
            // 
            this.btn_ShowDetails.Location = new System.Drawing.Point(15, 93);
            this.btn_ShowDetails.Name = "btn_ShowDetails";
            this.btn_ShowDetails.Size = new System.Drawing.Size(104, 23);
            this.btn_ShowDetails.TabIndex = 6;
            this.btn_ShowDetails.Text = "Details";
            this.btn_ShowDetails.UseVisualStyleBackColor = true;
            this.btn_ShowDetails.Click += new EventHandler(this.btn_ShowDetails_Click);
            // 
            // btn_Dismiss
            // 
            this.btn_Dismiss.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            this.btn_Dismiss.Location = new System.Drawing.Point(324, 93);
            this.btn_Dismiss.Name = "btn_Dismiss";
            this.btn_Dismiss.Size = new System.Drawing.Size(104, 23);
            this.btn_Dismiss.TabIndex = 7;
            this.btn_Dismiss.Text = "Dismiss";
            this.btn_Dismiss.UseVisualStyleBackColor = true;
            this.btn_Dismiss.Click += new EventHandler(this.btn_Dismiss_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = global::GalraNo.AuditReportTool.Properties.Resources.StatusAnnotations_Warning_32xLG_color;
            this.pictureBox1.InitialImage = ((System.Drawing.Image)(resources.GetObject("pictureBox1.InitialImage")));
            this.pictureBox1.Location = new System.Drawing.Point(39, 29);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(32, 32);
            this.pictureBox1.SizeMode = PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 8;
            this.pictureBox1.TabStop = false;
            // 
            // ART_ExceptionForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(443, 267);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.btn_Dismiss);
            this.Controls.Add(this.btn_ShowDetails);
            this.Controls.Add(this.tb_errorDetail);
            this.Controls.Add(this.tb_customMessage);
            this.MinimumSize = new System.Drawing.Size(459, 165);
            this.Name = "ART_ExceptionForm";
            this.Text = "Audit Report Exception";
            this.Load += new EventHandler(this.ART_ExceptionForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
