<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePassword
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		TalbetraHelp1.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.text
		TalbetraHelp1.HelpText = ""
		TalbetraHelp1.Go()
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
	Public WithEvents _txtPIN_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtPIN_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtPIN_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtPwdArray_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtPwdArray_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtPwdArray_0 As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_8 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_7 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_5 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_2 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_3 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_1 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_1 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_0 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_8 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_7 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_6 As System.Windows.Forms.Label
	Public WithEvents imgRayBans As System.Windows.Forms.PictureBox
	Public WithEvents recHelpShadow As System.Windows.Forms.Label
	Public WithEvents lblHelpInstructions As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents lblHelpInstructionsNbr As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents lblHelpText As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents lblLabel As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents linHelpNote As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents pnlHelpNoteShadow As GalraNo.Epm.Components.UI.MITAREXLabelArray
	Public WithEvents txtPIN As GalraNo.Epm.Components.UI.MITAREXTextBoxArray
	Public WithEvents txtPwdArray As GalraNo.Epm.Components.UI.MITAREXTextBoxArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me._txtPIN_0 = New System.Windows.Forms.TextBox()
		Me._txtPIN_1 = New System.Windows.Forms.TextBox()
		Me._txtPIN_2 = New System.Windows.Forms.TextBox()
		Me._txtPwdArray_2 = New System.Windows.Forms.TextBox()
		Me._txtPwdArray_1 = New System.Windows.Forms.TextBox()
		Me._txtPwdArray_0 = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me._lblLabel_5 = New System.Windows.Forms.Label()
		Me._lblLabel_4 = New System.Windows.Forms.Label()
		Me._lblLabel_3 = New System.Windows.Forms.Label()
		Me._lblLabel_0 = New System.Windows.Forms.Label()
		Me._lblHelpText_8 = New System.Windows.Forms.Label()
		Me._lblHelpText_7 = New System.Windows.Forms.Label()
		Me._lblHelpText_5 = New System.Windows.Forms.Label()
		Me._linHelpNote_2 = New System.Windows.Forms.Label()
		Me._linHelpNote_3 = New System.Windows.Forms.Label()
		Me._lblHelpText_1 = New System.Windows.Forms.Label()
		Me._linHelpNote_1 = New System.Windows.Forms.Label()
		Me._linHelpNote_0 = New System.Windows.Forms.Label()
		Me._lblHelpText_0 = New System.Windows.Forms.Label()
		Me._lblLabel_9 = New System.Windows.Forms.Label()
		Me._lblLabel_8 = New System.Windows.Forms.Label()
		Me._lblLabel_7 = New System.Windows.Forms.Label()
		Me._lblLabel_2 = New System.Windows.Forms.Label()
		Me._lblLabel_1 = New System.Windows.Forms.Label()
		Me._lblLabel_6 = New System.Windows.Forms.Label()
		Me.imgRayBans = New System.Windows.Forms.PictureBox()
		Me.recHelpShadow = New System.Windows.Forms.Label()
		Me.lblHelpInstructions = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.lblHelpInstructionsNbr = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.lblHelpText = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.lblLabel = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.linHelpNote = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.pnlHelpNoteShadow = New GalraNo.Epm.Components.UI.MITAREXLabelArray()
		Me.txtPIN = New GalraNo.Epm.Components.UI.MITAREXTextBoxArray()
		Me.txtPwdArray = New GalraNo.Epm.Components.UI.MITAREXTextBoxArray()
		Me.pnlName = New System.Windows.Forms.Panel()
		Me.pnlHelpNote0 = New System.Windows.Forms.Panel()
		Me.txtUserName = New System.Windows.Forms.TextBox()
		Me.lblUsername = New System.Windows.Forms.Label()
		Me.lblDivider = New System.Windows.Forms.Label()
		Me.TalbetraHelp1 = New GalraNo.Epm.Components.UI.TALBETRAHelp()
		CType(Me.imgRayBans, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpInstructions, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpInstructionsNbr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pnlHelpNoteShadow, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPIN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtPwdArray, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlName.SuspendLayout()
		Me.pnlHelpNote0.SuspendLayout()
		Me.SuspendLayout()
		'
		'_txtPIN_0
		'
		Me._txtPIN_0.AcceptsReturn = True
		Me._txtPIN_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtPIN_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPIN_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPIN_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPIN_0.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPIN.SetIndex(Me._txtPIN_0, CType(0, Short))
		Me._txtPIN_0.Location = New System.Drawing.Point(160, 62)
		Me._txtPIN_0.MaxLength = 0
		Me._txtPIN_0.Name = "_txtPIN_0"
		Me._txtPIN_0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPIN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPIN_0.Size = New System.Drawing.Size(140, 20)
		Me._txtPIN_0.TabIndex = 39
		'
		'_txtPIN_1
		'
		Me._txtPIN_1.AcceptsReturn = True
		Me._txtPIN_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtPIN_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPIN_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPIN_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPIN_1.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPIN.SetIndex(Me._txtPIN_1, CType(1, Short))
		Me._txtPIN_1.Location = New System.Drawing.Point(161, 102)
		Me._txtPIN_1.MaxLength = 0
		Me._txtPIN_1.Name = "_txtPIN_1"
		Me._txtPIN_1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPIN_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPIN_1.Size = New System.Drawing.Size(140, 20)
		Me._txtPIN_1.TabIndex = 38
		'
		'_txtPIN_2
		'
		Me._txtPIN_2.AcceptsReturn = True
		Me._txtPIN_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtPIN_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPIN_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPIN_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPIN_2.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPIN.SetIndex(Me._txtPIN_2, CType(2, Short))
		Me._txtPIN_2.Location = New System.Drawing.Point(160, 142)
		Me._txtPIN_2.MaxLength = 0
		Me._txtPIN_2.Name = "_txtPIN_2"
		Me._txtPIN_2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPIN_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPIN_2.Size = New System.Drawing.Size(140, 20)
		Me._txtPIN_2.TabIndex = 37
		'
		'_txtPwdArray_2
		'
		Me._txtPwdArray_2.AcceptsReturn = True
		Me._txtPwdArray_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtPwdArray_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPwdArray_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPwdArray_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPwdArray_2.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPwdArray.SetIndex(Me._txtPwdArray_2, CType(2, Short))
		Me._txtPwdArray_2.Location = New System.Drawing.Point(8, 142)
		Me._txtPwdArray_2.MaxLength = 0
		Me._txtPwdArray_2.Name = "_txtPwdArray_2"
		Me._txtPwdArray_2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPwdArray_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPwdArray_2.Size = New System.Drawing.Size(145, 20)
		Me._txtPwdArray_2.TabIndex = 32
		'
		'_txtPwdArray_1
		'
		Me._txtPwdArray_1.AcceptsReturn = True
		Me._txtPwdArray_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtPwdArray_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPwdArray_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPwdArray_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPwdArray_1.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPwdArray.SetIndex(Me._txtPwdArray_1, CType(1, Short))
		Me._txtPwdArray_1.Location = New System.Drawing.Point(9, 102)
		Me._txtPwdArray_1.MaxLength = 0
		Me._txtPwdArray_1.Name = "_txtPwdArray_1"
		Me._txtPwdArray_1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPwdArray_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPwdArray_1.Size = New System.Drawing.Size(145, 20)
		Me._txtPwdArray_1.TabIndex = 31
		'
		'_txtPwdArray_0
		'
		Me._txtPwdArray_0.AcceptsReturn = True
		Me._txtPwdArray_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtPwdArray_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtPwdArray_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtPwdArray_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtPwdArray_0.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPwdArray.SetIndex(Me._txtPwdArray_0, CType(0, Short))
		Me._txtPwdArray_0.Location = New System.Drawing.Point(8, 62)
		Me._txtPwdArray_0.MaxLength = 0
		Me._txtPwdArray_0.Name = "_txtPwdArray_0"
		Me._txtPwdArray_0.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me._txtPwdArray_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtPwdArray_0.Size = New System.Drawing.Size(145, 20)
		Me._txtPwdArray_0.TabIndex = 30
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(123, 171)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(42, 171)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'_lblLabel_5
		'
		Me._lblLabel_5.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
		Me._lblLabel_5.Location = New System.Drawing.Point(49, 18)
		Me._lblLabel_5.Name = "_lblLabel_5"
		Me._lblLabel_5.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_5.Size = New System.Drawing.Size(97, 13)
		Me._lblLabel_5.TabIndex = 4
		Me._lblLabel_5.Text = "JDOE"
		'
		'_lblLabel_4
		'
		Me._lblLabel_4.AutoSize = True
		Me._lblLabel_4.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
		Me._lblLabel_4.Location = New System.Drawing.Point(21, 18)
		Me._lblLabel_4.Name = "_lblLabel_4"
		Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_4.Size = New System.Drawing.Size(32, 13)
		Me._lblLabel_4.TabIndex = 3
		Me._lblLabel_4.Text = "User:"
		Me._lblLabel_4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblLabel_3
		'
		Me._lblLabel_3.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_3, CType(3, Short))
		Me._lblLabel_3.Location = New System.Drawing.Point(49, 3)
		Me._lblLabel_3.Name = "_lblLabel_3"
		Me._lblLabel_3.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_3.Size = New System.Drawing.Size(97, 13)
		Me._lblLabel_3.TabIndex = 2
		Me._lblLabel_3.Text = "JDOE"
		'
		'_lblLabel_0
		'
		Me._lblLabel_0.AutoSize = True
		Me._lblLabel_0.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
		Me._lblLabel_0.Location = New System.Drawing.Point(7, 3)
		Me._lblLabel_0.Name = "_lblLabel_0"
		Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_0.Size = New System.Drawing.Size(46, 13)
		Me._lblLabel_0.TabIndex = 1
		Me._lblLabel_0.Text = "User ID:"
		Me._lblLabel_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblHelpText_8
		'
		Me._lblHelpText_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblHelpText_8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblHelpText_8.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblHelpText_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelpText.SetIndex(Me._lblHelpText_8, CType(8, Short))
		Me._lblHelpText_8.Location = New System.Drawing.Point(7, 35)
		Me._lblHelpText_8.Name = "_lblHelpText_8"
		Me._lblHelpText_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblHelpText_8.Size = New System.Drawing.Size(13, 15)
		Me._lblHelpText_8.TabIndex = 12
		Me._lblHelpText_8.Text = "2."
		Me._lblHelpText_8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblHelpText_7
		'
		Me._lblHelpText_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblHelpText_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblHelpText_7.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblHelpText_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelpText.SetIndex(Me._lblHelpText_7, CType(7, Short))
		Me._lblHelpText_7.Location = New System.Drawing.Point(7, 19)
		Me._lblHelpText_7.Name = "_lblHelpText_7"
		Me._lblHelpText_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblHelpText_7.Size = New System.Drawing.Size(13, 15)
		Me._lblHelpText_7.TabIndex = 11
		Me._lblHelpText_7.Text = "1."
		Me._lblHelpText_7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_lblHelpText_5
		'
		Me._lblHelpText_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblHelpText_5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblHelpText_5.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblHelpText_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelpText.SetIndex(Me._lblHelpText_5, CType(5, Short))
		Me._lblHelpText_5.Location = New System.Drawing.Point(27, 35)
		Me._lblHelpText_5.Name = "_lblHelpText_5"
		Me._lblHelpText_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblHelpText_5.Size = New System.Drawing.Size(280, 14)
		Me._lblHelpText_5.TabIndex = 10
		Me._lblHelpText_5.Text = "Once sealed, the note cannot be modified or deleted."
		'
		'_linHelpNote_2
		'
		Me._linHelpNote_2.BackColor = System.Drawing.Color.FromArgb(0, 192, 192)
		Me.linHelpNote.SetIndex(Me._linHelpNote_2, CType(2, Short))
		Me._linHelpNote_2.Location = New System.Drawing.Point(1, 50)
		Me._linHelpNote_2.Name = "_linHelpNote_2"
		Me._linHelpNote_2.Size = New System.Drawing.Size(318, 1)
		Me._linHelpNote_2.TabIndex = 13
		'
		'_linHelpNote_3
		'
		Me._linHelpNote_3.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
		Me.linHelpNote.SetIndex(Me._linHelpNote_3, CType(3, Short))
		Me._linHelpNote_3.Location = New System.Drawing.Point(21, -4)
		Me._linHelpNote_3.Name = "_linHelpNote_3"
		Me._linHelpNote_3.Size = New System.Drawing.Size(1, 82)
		Me._linHelpNote_3.TabIndex = 14
		'
		'_lblHelpText_1
		'
		Me._lblHelpText_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblHelpText_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblHelpText_1.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblHelpText_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelpText.SetIndex(Me._lblHelpText_1, CType(1, Short))
		Me._lblHelpText_1.Location = New System.Drawing.Point(27, 19)
		Me._lblHelpText_1.Name = "_lblHelpText_1"
		Me._lblHelpText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblHelpText_1.Size = New System.Drawing.Size(267, 14)
		Me._lblHelpText_1.TabIndex = 9
		Me._lblHelpText_1.Text = "Re-Enter your logon password to seal the note."
		'
		'_linHelpNote_1
		'
		Me._linHelpNote_1.BackColor = System.Drawing.Color.FromArgb(0, 192, 192)
		Me.linHelpNote.SetIndex(Me._linHelpNote_1, CType(1, Short))
		Me._linHelpNote_1.Location = New System.Drawing.Point(1, 34)
		Me._linHelpNote_1.Name = "_linHelpNote_1"
		Me._linHelpNote_1.Size = New System.Drawing.Size(318, 1)
		Me._linHelpNote_1.TabIndex = 15
		'
		'_linHelpNote_0
		'
		Me._linHelpNote_0.BackColor = System.Drawing.Color.FromArgb(0, 192, 192)
		Me.linHelpNote.SetIndex(Me._linHelpNote_0, CType(0, Short))
		Me._linHelpNote_0.Location = New System.Drawing.Point(1, 18)
		Me._linHelpNote_0.Name = "_linHelpNote_0"
		Me._linHelpNote_0.Size = New System.Drawing.Size(318, 1)
		Me._linHelpNote_0.TabIndex = 16
		'
		'_lblHelpText_0
		'
		Me._lblHelpText_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblHelpText_0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblHelpText_0.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblHelpText_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHelpText.SetIndex(Me._lblHelpText_0, CType(0, Short))
		Me._lblHelpText_0.Location = New System.Drawing.Point(27, 1)
		Me._lblHelpText_0.Name = "_lblHelpText_0"
		Me._lblHelpText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblHelpText_0.Size = New System.Drawing.Size(225, 15)
		Me._lblHelpText_0.TabIndex = 8
		Me._lblHelpText_0.Text = "Sealing a Chart Note:"
		'
		'_lblLabel_9
		'
		Me._lblLabel_9.AutoSize = True
		Me._lblLabel_9.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
		Me._lblLabel_9.Location = New System.Drawing.Point(160, 128)
		Me._lblLabel_9.Name = "_lblLabel_9"
		Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_9.Size = New System.Drawing.Size(88, 13)
		Me._lblLabel_9.TabIndex = 42
		Me._lblLabel_9.Text = "Confirm New PIN"
		'
		'_lblLabel_8
		'
		Me._lblLabel_8.AutoSize = True
		Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
		Me._lblLabel_8.Location = New System.Drawing.Point(160, 49)
		Me._lblLabel_8.Name = "_lblLabel_8"
		Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_8.Size = New System.Drawing.Size(44, 13)
		Me._lblLabel_8.TabIndex = 41
		Me._lblLabel_8.Text = "Old PIN"
		'
		'_lblLabel_7
		'
		Me._lblLabel_7.AutoSize = True
		Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
		Me._lblLabel_7.Location = New System.Drawing.Point(160, 88)
		Me._lblLabel_7.Name = "_lblLabel_7"
		Me._lblLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_7.Size = New System.Drawing.Size(50, 13)
		Me._lblLabel_7.TabIndex = 40
		Me._lblLabel_7.Text = "New PIN"
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.AutoSize = True
		Me._lblLabel_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
		Me._lblLabel_2.Location = New System.Drawing.Point(8, 88)
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_2.Size = New System.Drawing.Size(78, 13)
		Me._lblLabel_2.TabIndex = 29
		Me._lblLabel_2.Text = "New Password"
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.AutoSize = True
		Me._lblLabel_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me._lblLabel_1.Location = New System.Drawing.Point(8, 48)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_1.Size = New System.Drawing.Size(72, 13)
		Me._lblLabel_1.TabIndex = 28
		Me._lblLabel_1.Text = "Old Password"
		'
		'_lblLabel_6
		'
		Me._lblLabel_6.AutoSize = True
		Me._lblLabel_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblLabel_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._lblLabel_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.SetIndex(Me._lblLabel_6, CType(6, Short))
		Me._lblLabel_6.Location = New System.Drawing.Point(8, 128)
		Me._lblLabel_6.Name = "_lblLabel_6"
		Me._lblLabel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_6.Size = New System.Drawing.Size(116, 13)
		Me._lblLabel_6.TabIndex = 27
		Me._lblLabel_6.Text = "Confirm New Password"
		'
		'imgRayBans
		'
		Me.imgRayBans.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgRayBans.Location = New System.Drawing.Point(166, 8)
		Me.imgRayBans.Name = "imgRayBans"
		Me.imgRayBans.Size = New System.Drawing.Size(32, 32)
		Me.imgRayBans.TabIndex = 43
		Me.imgRayBans.TabStop = False
		'
		'recHelpShadow
		'
		Me.recHelpShadow.BackColor = System.Drawing.Color.Black
		Me.recHelpShadow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.recHelpShadow.Location = New System.Drawing.Point(5, 241)
		Me.recHelpShadow.Name = "recHelpShadow"
		Me.recHelpShadow.Size = New System.Drawing.Size(299, 65)
		Me.recHelpShadow.TabIndex = 44
		Me.recHelpShadow.Visible = False
		'
		'pnlName
		'
		Me.pnlName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlName.Controls.Add(Me._lblLabel_5)
		Me.pnlName.Controls.Add(Me._lblLabel_0)
		Me.pnlName.Controls.Add(Me._lblLabel_3)
		Me.pnlName.Controls.Add(Me._lblLabel_4)
		Me.pnlName.Location = New System.Drawing.Point(8, 8)
		Me.pnlName.Name = "pnlName"
		Me.pnlName.Size = New System.Drawing.Size(152, 35)
		Me.pnlName.TabIndex = 47
		'
		'pnlHelpNote0
		'
		Me.pnlHelpNote0.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
		Me.pnlHelpNote0.Controls.Add(Me._lblHelpText_8)
		Me.pnlHelpNote0.Controls.Add(Me._lblHelpText_0)
		Me.pnlHelpNote0.Controls.Add(Me._lblHelpText_7)
		Me.pnlHelpNote0.Controls.Add(Me._linHelpNote_0)
		Me.pnlHelpNote0.Controls.Add(Me._lblHelpText_5)
		Me.pnlHelpNote0.Controls.Add(Me._linHelpNote_1)
		Me.pnlHelpNote0.Controls.Add(Me._linHelpNote_2)
		Me.pnlHelpNote0.Controls.Add(Me._lblHelpText_1)
		Me.pnlHelpNote0.Controls.Add(Me._linHelpNote_3)
		Me.pnlHelpNote0.Location = New System.Drawing.Point(4, 240)
		Me.pnlHelpNote0.Name = "pnlHelpNote0"
		Me.pnlHelpNote0.Size = New System.Drawing.Size(297, 63)
		Me.pnlHelpNote0.TabIndex = 48
		Me.pnlHelpNote0.Visible = False
		'
		'txtUserName
		'
		Me.txtUserName.AcceptsReturn = True
		Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
		Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUserName.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtUserName.Location = New System.Drawing.Point(412, 142)
		Me.txtUserName.MaxLength = 0
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUserName.Size = New System.Drawing.Size(135, 20)
		Me.txtUserName.TabIndex = 50
		'
		'lblUsername
		'
		Me.lblUsername.AutoSize = True
		Me.lblUsername.BackColor = System.Drawing.SystemColors.Control
		Me.lblUsername.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUsername.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUsername.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUsername.Location = New System.Drawing.Point(412, 127)
		Me.lblUsername.Name = "lblUsername"
		Me.lblUsername.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUsername.Size = New System.Drawing.Size(55, 13)
		Me.lblUsername.TabIndex = 51
		Me.lblUsername.Text = "Username"
		'
		'lblDivider
		'
		Me.lblDivider.BackColor = System.Drawing.Color.Black
		Me.lblDivider.Location = New System.Drawing.Point(156, 48)
		Me.lblDivider.Name = "lblDivider"
		Me.lblDivider.Size = New System.Drawing.Size(1, 114)
		Me.lblDivider.TabIndex = 52
		Me.lblDivider.Text = "Label1"
		Me.lblDivider.Visible = False
		'
		'TalbetraHelp1
		'
		Me.TalbetraHelp1.HelpText = Nothing
		Me.TalbetraHelp1.Location = New System.Drawing.Point(4, 309)
		Me.TalbetraHelp1.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.Graphic
		Me.TalbetraHelp1.Name = "TalbetraHelp1"
		Me.TalbetraHelp1.Size = New System.Drawing.Size(300, 114)
		Me.TalbetraHelp1.TabIndex = 53
		Me.TalbetraHelp1.TitleText = Nothing
		'
		'frmChangePassword
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(319, 482)
		Me.Controls.Add(Me.TalbetraHelp1)
		Me.Controls.Add(Me.lblDivider)
		Me.Controls.Add(Me.lblUsername)
		Me.Controls.Add(Me.txtUserName)
		Me.Controls.Add(Me.pnlHelpNote0)
		Me.Controls.Add(Me.pnlName)
		Me.Controls.Add(Me._txtPIN_0)
		Me.Controls.Add(Me._txtPIN_1)
		Me.Controls.Add(Me._txtPIN_2)
		Me.Controls.Add(Me._txtPwdArray_2)
		Me.Controls.Add(Me._txtPwdArray_1)
		Me.Controls.Add(Me._txtPwdArray_0)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me._lblLabel_9)
		Me.Controls.Add(Me._lblLabel_8)
		Me.Controls.Add(Me._lblLabel_7)
		Me.Controls.Add(Me._lblLabel_2)
		Me.Controls.Add(Me._lblLabel_1)
		Me.Controls.Add(Me._lblLabel_6)
		Me.Controls.Add(Me.imgRayBans)
		Me.Controls.Add(Me.recHelpShadow)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(435, 638)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmChangePassword"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Change Password"
		CType(Me.imgRayBans, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHelpInstructions, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHelpInstructionsNbr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pnlHelpNoteShadow, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPIN, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtPwdArray, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlName.ResumeLayout(False)
		Me.pnlName.PerformLayout()
		Me.pnlHelpNote0.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents pnlName As System.Windows.Forms.Panel
    Friend WithEvents pnlHelpNote0 As System.Windows.Forms.Panel
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents lblDivider As System.Windows.Forms.Label
    Friend WithEvents TalbetraHelp1 As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region 
End Class
