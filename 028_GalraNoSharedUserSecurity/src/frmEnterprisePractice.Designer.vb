<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterprisePractice
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblPractice As System.Windows.Forms.Label
	Public WithEvents lblEnterprise As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblPractice = New System.Windows.Forms.Label
        Me.lblEnterprise = New System.Windows.Forms.Label
        Me.cboEnterprise = New System.Windows.Forms.ComboBox
        Me.cboPractice = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(77, 91)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(158, 91)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblPractice
        '
        Me.lblPractice.BackColor = System.Drawing.SystemColors.Control
        Me.lblPractice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPractice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPractice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPractice.Location = New System.Drawing.Point(8, 48)
        Me.lblPractice.Name = "lblPractice"
        Me.lblPractice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPractice.Size = New System.Drawing.Size(57, 13)
        Me.lblPractice.TabIndex = 2
        Me.lblPractice.Text = "Practice"
        '
        'lblEnterprise
        '
        Me.lblEnterprise.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnterprise.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnterprise.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterprise.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnterprise.Location = New System.Drawing.Point(8, 8)
        Me.lblEnterprise.Name = "lblEnterprise"
        Me.lblEnterprise.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnterprise.Size = New System.Drawing.Size(57, 13)
        Me.lblEnterprise.TabIndex = 0
        Me.lblEnterprise.Text = "Enterprise"
        '
        'cboEnterprise
        '
        Me.cboEnterprise.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnterprise.FormattingEnabled = True
        Me.cboEnterprise.Location = New System.Drawing.Point(8, 22)
        Me.cboEnterprise.Name = "cboEnterprise"
        Me.cboEnterprise.Size = New System.Drawing.Size(225, 21)
        Me.cboEnterprise.TabIndex = 1
        '
        'cboPractice
        '
        Me.cboPractice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPractice.FormattingEnabled = True
        Me.cboPractice.Location = New System.Drawing.Point(8, 62)
        Me.cboPractice.Name = "cboPractice"
        Me.cboPractice.Size = New System.Drawing.Size(225, 21)
        Me.cboPractice.TabIndex = 3
        '
        'frmEnterprisePractice
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(245, 124)
        Me.Controls.Add(Me.cboPractice)
        Me.Controls.Add(Me.cboEnterprise)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblPractice)
        Me.Controls.Add(Me.lblEnterprise)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnterprisePractice"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enterprise/Practice Login"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboEnterprise As System.Windows.Forms.ComboBox
    Friend WithEvents cboPractice As System.Windows.Forms.ComboBox
#End Region
End Class
