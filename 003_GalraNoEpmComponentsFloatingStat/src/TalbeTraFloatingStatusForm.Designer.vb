<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class TalbeTraFloatingStatusForm
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents prgBar As System.Windows.Forms.ProgressBar
	Public WithEvents lblCancel As System.Windows.Forms.Label
	Public WithEvents lblSub As System.Windows.Forms.Label
	Public WithEvents lblPanel As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
   <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303")>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.prgBar = New System.Windows.Forms.ProgressBar
		Me.lblCancel = New System.Windows.Forms.Label
		Me.lblSub = New System.Windows.Forms.Label
		Me.lblPanel = New System.Windows.Forms.Label
		Me._lblDetailValue_5 = New System.Windows.Forms.Label
		Me._lblDetailValue_4 = New System.Windows.Forms.Label
		Me._lblDetailValue_3 = New System.Windows.Forms.Label
		Me._lblDetailValue_2 = New System.Windows.Forms.Label
		Me._lblDetailValue_1 = New System.Windows.Forms.Label
		Me._lblDetailValue_0 = New System.Windows.Forms.Label
		Me.lblDetailValue = New GalraNo.Epm.Components.UI.MITAREXLabelArray
		Me._lblDetail_5 = New System.Windows.Forms.Label
		Me._lblDetail_4 = New System.Windows.Forms.Label
		Me._lblDetail_3 = New System.Windows.Forms.Label
		Me._lblDetail_2 = New System.Windows.Forms.Label
		Me._lblDetail_1 = New System.Windows.Forms.Label
		Me.lblDetail = New GalraNo.Epm.Components.UI.MITAREXLabelArray
		Me._lblDetail_0 = New System.Windows.Forms.Label
		CType(Me.lblDetailValue, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblDetail, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'prgBar
		'
		Me.prgBar.Location = New System.Drawing.Point(26, 69)
		Me.prgBar.Name = "prgBar"
		Me.prgBar.Size = New System.Drawing.Size(260, 23)
		Me.prgBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
		Me.prgBar.TabIndex = 0
		'
		'lblCancel
		'
		Me.lblCancel.BackColor = System.Drawing.Color.Transparent
		Me.lblCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCancel.ForeColor = System.Drawing.Color.White
		Me.lblCancel.Location = New System.Drawing.Point(4, 137)
		Me.lblCancel.Name = "lblCancel"
		Me.lblCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCancel.Size = New System.Drawing.Size(310, 21)
		Me.lblCancel.TabIndex = 1
		Me.lblCancel.Text = "Press <Esc> to Cancel"
		'
		'lblSub
		'
		Me.lblSub.BackColor = System.Drawing.Color.Transparent
		Me.lblSub.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSub.ForeColor = System.Drawing.Color.White
		Me.lblSub.Location = New System.Drawing.Point(24, 99)
		Me.lblSub.Name = "lblSub"
		Me.lblSub.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSub.Size = New System.Drawing.Size(263, 21)
		Me.lblSub.TabIndex = 3
		Me.lblSub.Text = "Press <Esc> to Cancel"
		Me.lblSub.Visible = False
		'
		'lblPanel
		'
		Me.lblPanel.BackColor = System.Drawing.Color.Transparent
		Me.lblPanel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPanel.ForeColor = System.Drawing.Color.White
		Me.lblPanel.Location = New System.Drawing.Point(24, 38)
		Me.lblPanel.Name = "lblPanel"
		Me.lblPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPanel.Size = New System.Drawing.Size(263, 21)
		Me.lblPanel.TabIndex = 2
		Me.lblPanel.Text = "Press <Esc> to Cancel"
		'
		'_lblDetailValue_5
		'
		Me._lblDetailValue_5.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_5.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_5.Location = New System.Drawing.Point(152, 112)
		Me._lblDetailValue_5.Name = "_lblDetailValue_5"
		Me._lblDetailValue_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_5.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_5.TabIndex = 27
		Me._lblDetailValue_5.Text = "DetailValue5"
		'
		'_lblDetailValue_4
		'
		Me._lblDetailValue_4.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_4.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_4.Location = New System.Drawing.Point(152, 96)
		Me._lblDetailValue_4.Name = "_lblDetailValue_4"
		Me._lblDetailValue_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_4.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_4.TabIndex = 26
		Me._lblDetailValue_4.Text = "DetailValue4"
		'
		'_lblDetailValue_3
		'
		Me._lblDetailValue_3.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_3.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_3.Location = New System.Drawing.Point(152, 80)
		Me._lblDetailValue_3.Name = "_lblDetailValue_3"
		Me._lblDetailValue_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_3.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_3.TabIndex = 25
		Me._lblDetailValue_3.Text = "DetailValue3"
		'
		'_lblDetailValue_2
		'
		Me._lblDetailValue_2.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_2.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_2.Location = New System.Drawing.Point(152, 64)
		Me._lblDetailValue_2.Name = "_lblDetailValue_2"
		Me._lblDetailValue_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_2.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_2.TabIndex = 24
		Me._lblDetailValue_2.Text = "DetailValue2"
		'
		'_lblDetailValue_1
		'
		Me._lblDetailValue_1.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_1.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_1.Location = New System.Drawing.Point(152, 48)
		Me._lblDetailValue_1.Name = "_lblDetailValue_1"
		Me._lblDetailValue_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_1.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_1.TabIndex = 23
		Me._lblDetailValue_1.Text = "DetailValue1"
		'
		'_lblDetailValue_0
		'
		Me._lblDetailValue_0.BackColor = System.Drawing.Color.Transparent
		Me._lblDetailValue_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetailValue_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetailValue_0.ForeColor = System.Drawing.Color.White
		Me._lblDetailValue_0.Location = New System.Drawing.Point(152, 32)
		Me._lblDetailValue_0.Name = "_lblDetailValue_0"
		Me._lblDetailValue_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetailValue_0.Size = New System.Drawing.Size(113, 17)
		Me._lblDetailValue_0.TabIndex = 22
		Me._lblDetailValue_0.Text = "DetailValue0"
		'
		'_lblDetail_5
		'
		Me._lblDetail_5.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_5.ForeColor = System.Drawing.Color.White
		Me._lblDetail_5.Location = New System.Drawing.Point(16, 112)
		Me._lblDetail_5.Name = "_lblDetail_5"
		Me._lblDetail_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_5.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_5.TabIndex = 21
		Me._lblDetail_5.Text = "Detail5"
		'
		'_lblDetail_4
		'
		Me._lblDetail_4.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_4.ForeColor = System.Drawing.Color.White
		Me._lblDetail_4.Location = New System.Drawing.Point(16, 96)
		Me._lblDetail_4.Name = "_lblDetail_4"
		Me._lblDetail_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_4.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_4.TabIndex = 20
		Me._lblDetail_4.Text = "Detail4"
		'
		'_lblDetail_3
		'
		Me._lblDetail_3.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_3.ForeColor = System.Drawing.Color.White
		Me._lblDetail_3.Location = New System.Drawing.Point(16, 80)
		Me._lblDetail_3.Name = "_lblDetail_3"
		Me._lblDetail_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_3.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_3.TabIndex = 19
		Me._lblDetail_3.Text = "Detail3"
		'
		'_lblDetail_2
		'
		Me._lblDetail_2.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_2.ForeColor = System.Drawing.Color.White
		Me._lblDetail_2.Location = New System.Drawing.Point(16, 64)
		Me._lblDetail_2.Name = "_lblDetail_2"
		Me._lblDetail_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_2.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_2.TabIndex = 18
		Me._lblDetail_2.Text = "Detail2"
		'
		'_lblDetail_1
		'
		Me._lblDetail_1.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_1.ForeColor = System.Drawing.Color.White
		Me._lblDetail_1.Location = New System.Drawing.Point(16, 48)
		Me._lblDetail_1.Name = "_lblDetail_1"
		Me._lblDetail_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_1.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_1.TabIndex = 17
		Me._lblDetail_1.Text = "Detail1"
		'
		'_lblDetail_0
		'
		Me._lblDetail_0.BackColor = System.Drawing.Color.Transparent
		Me._lblDetail_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblDetail_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblDetail_0.ForeColor = System.Drawing.Color.White
		Me._lblDetail_0.Location = New System.Drawing.Point(16, 32)
		Me._lblDetail_0.Name = "_lblDetail_0"
		Me._lblDetail_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblDetail_0.Size = New System.Drawing.Size(114, 17)
		Me._lblDetail_0.TabIndex = 16
		Me._lblDetail_0.Text = "Detail0"
		'
		'TalbeTraFloatingStatusForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(466, 202)
		Me.ControlBox = False
		Me.Controls.Add(Me.prgBar)
		Me.Controls.Add(Me.lblCancel)
		Me.Controls.Add(Me.lblSub)
		Me.Controls.Add(Me.lblPanel)
		Me.Controls.Add(Me._lblDetailValue_5)
		Me.Controls.Add(Me._lblDetailValue_4)
		Me.Controls.Add(Me._lblDetailValue_3)
		Me.Controls.Add(Me._lblDetailValue_2)
		Me.Controls.Add(Me._lblDetailValue_1)
		Me.Controls.Add(Me._lblDetailValue_0)
		Me.Controls.Add(Me._lblDetail_5)
		Me.Controls.Add(Me._lblDetail_4)
		Me.Controls.Add(Me._lblDetail_3)
		Me.Controls.Add(Me._lblDetail_2)
		Me.Controls.Add(Me._lblDetail_1)
		Me.Controls.Add(Me._lblDetail_0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(341, 241)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "TalbeTraFloatingStatusForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		CType(Me.lblDetailValue, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblDetail, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents _lblDetailValue_5 As System.Windows.Forms.Label
	Public WithEvents lblDetailValue As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents _lblDetailValue_4 As System.Windows.Forms.Label
	Public WithEvents _lblDetailValue_3 As System.Windows.Forms.Label
	Public WithEvents _lblDetailValue_2 As System.Windows.Forms.Label
	Public WithEvents _lblDetailValue_1 As System.Windows.Forms.Label
	Public WithEvents _lblDetailValue_0 As System.Windows.Forms.Label
	Public WithEvents _lblDetail_5 As System.Windows.Forms.Label
	Public WithEvents lblDetail As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents _lblDetail_4 As System.Windows.Forms.Label
	Public WithEvents _lblDetail_3 As System.Windows.Forms.Label
	Public WithEvents _lblDetail_2 As System.Windows.Forms.Label
	Public WithEvents _lblDetail_1 As System.Windows.Forms.Label
	Public WithEvents _lblDetail_0 As System.Windows.Forms.Label
End Class
