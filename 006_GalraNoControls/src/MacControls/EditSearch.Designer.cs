#pragma warning disable S3971 // "GC.SuppressFinalize" should not be called
#pragma warning disable S3885 // "Assembly.Load" should be used
namespace GalraNo.Controls.MacControls
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;

    [DefaultEvent("TextChanged")]
    public class EditSearch : UserControl
    {
        private const int ECM_FIRST = 0x1500;
        private const int EM_SETCUEBANNER = ECM_FIRST + 1;

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wp, string lp);

        #region Private Variables
            private System.ComponentModel.IContainer components;
            private TextBox txtBox;
            private PictureBox picSearch;
            private bool bEnabled = true;
            private int m_DefaultBorderWidth = 1;
            private Color m_DefaultBorderColor = SystemColors.GrayText;
            private String m_CueText = String.Empty;

            private RoundedRectangle rectangleShapeOuter;
        #endregion

        #region Constructor
            public EditSearch()
            {
                InitializeComponent();

                BorderWidth = 1;
                BorderColor = SystemColors.GrayText;
                BorderWidthHighlight = 1;
                BorderColorHighlight = SystemColors.GradientInactiveCaption;
            }
        #endregion

        #region Public Properties
            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public override string Text
            {
                get
                {
                    return txtBox.Text;
                }
                set
                {
                    txtBox.Text = value;
                    Refresh();
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public String CueText
            {
                get
                {
                    return m_CueText;
                }
                set
                {
                    this.m_CueText = value;
                    IntPtr hwnd = this.txtBox.Handle;  // make sure the handle is created!
                    if (this.m_CueText != null)
                        SendMessage(this.txtBox.Handle, EM_SETCUEBANNER, (IntPtr)1, this.m_CueText);
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public override Font Font
            {
                get
                {
                    return base.Font;
                }

                set
                {
                    base.Font = value;
                    Refresh();
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int CornerRadius
            {
                get
                {
                    return rectangleShapeOuter.CornerRadius;
                }
                set
                {
                    rectangleShapeOuter.CornerRadius = value;
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int BorderWidth
            {
                get
                {
                    return m_DefaultBorderWidth;
                }
                set
                {
                    m_DefaultBorderWidth = value;
                    this.rectangleShapeOuter.BorderWidth = value;
                }                
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public Color BorderColor
            {
                get
                {
                    return m_DefaultBorderColor;
                }
                set
                {
                    m_DefaultBorderColor = value;
                    this.rectangleShapeOuter.BorderColor = value;
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int BorderWidthHighlight { get; set; }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public Color BorderColorHighlight { get; set; }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public bool Enabled
            {
                get
                {
                    return bEnabled;
                }
                set
                {
                    this.txtBox.BackColor = Color.White;

                    this.txtBox.Enabled = value;
                    this.bEnabled = value;
                }
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public int MaxLength
            {
                get
                {
                    return txtBox.MaxLength;
                }
                set
                {
                    txtBox.MaxLength = value;
                }
            }
        #endregion

        #region Public Functions
            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            private void textBox_TextChanged(Object sender, EventArgs e)
            {
                OnTextChanged(e);
            }

            [Bindable(true), Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
            public new event EventHandler TextChanged
            {
                add { this.txtBox.TextChanged += value; }
                remove { this.txtBox.TextChanged -= value; }
            }
        #endregion

        #region Protected Overridded Functions
            protected override void OnHandleCreated(EventArgs e)
            {
                base.OnHandleCreated(e);
                CueText = m_CueText;
            }
        #endregion

        #region Private Functions
            private void MacEditSearch_Enter(object sender, EventArgs e)
            {
                if (!bEnabled)
                    return;

                rectangleShapeOuter.BorderWidth = BorderWidthHighlight;
                rectangleShapeOuter.BorderColor = BorderColorHighlight;
            }

            private void picSearch_MouseClick(object sender, MouseEventArgs e)
            {
                if (!bEnabled)
                    return;

                rectangleShapeOuter.BorderWidth = BorderWidthHighlight;
                rectangleShapeOuter.BorderColor = BorderColorHighlight;
            }

            private void MacEditSearch_Leave(object sender, EventArgs e)
            {
                if (!bEnabled)
                    return;

                rectangleShapeOuter.BorderWidth = BorderWidth;
                rectangleShapeOuter.BorderColor = BorderColor;
            }
        #endregion

        #region Designer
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
                System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EditSearch));
                this.rectangleShapeOuter = new GalraNo.Controls.MacControls.RoundedRectangle();
                this.txtBox = new System.Windows.Forms.TextBox();
                this.picSearch = new System.Windows.Forms.PictureBox();
                ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).BeginInit();
                this.rectangleShapeOuter.SuspendLayout();
                ((System.ComponentModel.ISupportInitialize)(this.picSearch)).BeginInit();
                this.SuspendLayout();
                // 
                // rectangleShapeOuter
                // 
                this.rectangleShapeOuter.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
                this.rectangleShapeOuter.BackColor = System.Drawing.Color.White;
                this.rectangleShapeOuter.BackColorStart = System.Drawing.Color.Gainsboro;
                this.rectangleShapeOuter.BackDrawGradient = false;
                this.rectangleShapeOuter.BorderColor = System.Drawing.Color.DarkGray;
                this.rectangleShapeOuter.BorderWidth = 1;
                this.rectangleShapeOuter.Controls.Add(this.txtBox);
                this.rectangleShapeOuter.Controls.Add(this.picSearch);
                this.rectangleShapeOuter.CornerRadius = 20;
                this.rectangleShapeOuter.Location = new System.Drawing.Point(0, 0);
                this.rectangleShapeOuter.Name = "rectangleShapeOuter";
                this.rectangleShapeOuter.Size = new System.Drawing.Size(152, 22);
                this.rectangleShapeOuter.TabIndex = 3;
                // 
                // txtBox
                // 
                this.txtBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
                this.txtBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
                this.txtBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
                this.txtBox.Location = new System.Drawing.Point(25, 3);
                this.txtBox.Name = "txtBox";
                this.txtBox.Size = new System.Drawing.Size(115, 16);
                this.txtBox.TabIndex = 1;
                this.txtBox.TextChanged += new System.EventHandler(this.textBox_TextChanged);
                // 
                // picSearch
                // 
                this.picSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
                this.picSearch.Image = new System.Drawing.Bitmap(13, 13); // blank placeholder: EditSearch.resx, which held the search image, is absent
                this.picSearch.Location = new System.Drawing.Point(7, 4);
                this.picSearch.Name = "picSearch";
                this.picSearch.Size = new System.Drawing.Size(13, 13);
                this.picSearch.TabIndex = 2;
                this.picSearch.TabStop = false;
                this.picSearch.MouseClick += new System.Windows.Forms.MouseEventHandler(this.picSearch_MouseClick);
                // 
                // EditSearch
                // 
                this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
                this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
                this.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
                this.BackColor = System.Drawing.Color.Transparent;
                this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
                this.Controls.Add(this.rectangleShapeOuter);
                this.DoubleBuffered = true;
                this.Name = "_MyMacEditSearch";
                this.Size = new System.Drawing.Size(151, 22);
                this.Enter += new System.EventHandler(this.MacEditSearch_Enter);
                this.Leave += new System.EventHandler(this.MacEditSearch_Leave);
                ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).EndInit();
                this.rectangleShapeOuter.ResumeLayout(false);
                this.rectangleShapeOuter.PerformLayout();
                ((System.ComponentModel.ISupportInitialize)(this.picSearch)).EndInit();
                this.ResumeLayout(false);
            }
        #endregion
    }
}
#pragma warning restore S3885 // "Assembly.Load" should be used
#pragma warning restore S3971 // "GC.SuppressFinalize" should not be called
