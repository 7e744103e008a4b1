<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisclaimer
    Inherits System.Windows.Forms.Form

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

    Public WithEvents txtDisclaimer As System.Windows.Forms.RichTextBox
	Public WithEvents cmdDecline As System.Windows.Forms.Button
	Public WithEvents cmdAgree As System.Windows.Forms.Button
	Public WithEvents imgOKReg As System.Windows.Forms.PictureBox
	Public WithEvents imgOKStatic As System.Windows.Forms.PictureBox
	Public WithEvents imgCancelStatic As System.Windows.Forms.PictureBox
	Public WithEvents imgCancelReg As System.Windows.Forms.PictureBox
	Public WithEvents imgChecked As System.Windows.Forms.PictureBox
	Public WithEvents imgCancelPush As System.Windows.Forms.PictureBox
	Public WithEvents imgCancelFly As System.Windows.Forms.PictureBox
	Public WithEvents imgUnchecked As System.Windows.Forms.PictureBox
	Public WithEvents imgOKPush As System.Windows.Forms.PictureBox
	Public WithEvents imgOKFly As System.Windows.Forms.PictureBox
	Public WithEvents imgMain As System.Windows.Forms.PictureBox
    'IMPORTANT: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisclaimer))
        Me.txtDisclaimer = New System.Windows.Forms.RichTextBox()
        Me.cmdDecline = New System.Windows.Forms.Button()
        Me.cmdAgree = New System.Windows.Forms.Button()
        Me.imgOKReg = New System.Windows.Forms.PictureBox()
        Me.imgOKStatic = New System.Windows.Forms.PictureBox()
        Me.imgCancelStatic = New System.Windows.Forms.PictureBox()
        Me.imgCancelReg = New System.Windows.Forms.PictureBox()
        Me.imgChecked = New System.Windows.Forms.PictureBox()
        Me.imgCancelPush = New System.Windows.Forms.PictureBox()
        Me.imgCancelFly = New System.Windows.Forms.PictureBox()
        Me.imgUnchecked = New System.Windows.Forms.PictureBox()
        Me.imgOKPush = New System.Windows.Forms.PictureBox()
        Me.imgOKFly = New System.Windows.Forms.PictureBox()
        Me.imgMain = New System.Windows.Forms.PictureBox()
        CType(Me.imgOKReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelReg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelPush, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCancelFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgUnchecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKPush, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOKFly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.BackColor = System.Drawing.Color.White
        Me.txtDisclaimer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDisclaimer.Font = New System.Drawing.Font("MS Sans Sarif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisclaimer.Location = New System.Drawing.Point(64, 106)
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.ReadOnly = True
        Me.txtDisclaimer.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDisclaimer.Size = New System.Drawing.Size(482, 274)
        Me.txtDisclaimer.TabIndex = 2
        Me.txtDisclaimer.Text = resources.GetString("txtDisclaimer.Text")
        '
        'cmdDecline
        '
        Me.cmdDecline.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDecline.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDecline.Font = New System.Drawing.Font("MS Sans Sarif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDecline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDecline.Location = New System.Drawing.Point(466, 502)
        Me.cmdDecline.Name = "cmdDecline"
        Me.cmdDecline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDecline.Size = New System.Drawing.Size(75, 27)
        Me.cmdDecline.TabIndex = 1
        Me.cmdDecline.TabStop = False
        Me.cmdDecline.Text = "I &Decline"
        Me.cmdDecline.UseVisualStyleBackColor = False
        '
        'cmdAgree
        '
        Me.cmdAgree.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAgree.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAgree.Font = New System.Drawing.Font("MS Sans Sarif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAgree.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAgree.Location = New System.Drawing.Point(385, 502)
        Me.cmdAgree.Name = "cmdAgree"
        Me.cmdAgree.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAgree.Size = New System.Drawing.Size(75, 27)
        Me.cmdAgree.TabIndex = 0
        Me.cmdAgree.TabStop = False
        Me.cmdAgree.Text = "I &Agree"
        Me.cmdAgree.UseVisualStyleBackColor = False
        '
        'imgOKReg
        '
        Me.imgOKReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKReg.Location = New System.Drawing.Point(62, 397)
        Me.imgOKReg.Name = "imgOKReg"
        Me.imgOKReg.Size = New System.Drawing.Size(73, 43)
        Me.imgOKReg.TabIndex = 3
        Me.imgOKReg.TabStop = False
        '
        'imgOKStatic
        '
        Me.imgOKStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKStatic.Location = New System.Drawing.Point(-106, 0)
        Me.imgOKStatic.Name = "imgOKStatic"
        Me.imgOKStatic.Size = New System.Drawing.Size(76, 36)
        Me.imgOKStatic.TabIndex = 4
        Me.imgOKStatic.TabStop = False
        '
        'imgCancelStatic
        '
        Me.imgCancelStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelStatic.Location = New System.Drawing.Point(-94, 0)
        Me.imgCancelStatic.Name = "imgCancelStatic"
        Me.imgCancelStatic.Size = New System.Drawing.Size(64, 26)
        Me.imgCancelStatic.TabIndex = 5
        Me.imgCancelStatic.TabStop = False
        Me.imgCancelStatic.Visible = False
        '
        'imgCancelReg
        '
        Me.imgCancelReg.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelReg.Location = New System.Drawing.Point(148, 399)
        Me.imgCancelReg.Name = "imgCancelReg"
        Me.imgCancelReg.Size = New System.Drawing.Size(72, 40)
        Me.imgCancelReg.TabIndex = 6
        Me.imgCancelReg.TabStop = False
        '
        'imgChecked
        '
        Me.imgChecked.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgChecked.Location = New System.Drawing.Point(419, 396)
        Me.imgChecked.Name = "imgChecked"
        Me.imgChecked.Size = New System.Drawing.Size(41, 32)
        Me.imgChecked.TabIndex = 7
        Me.imgChecked.TabStop = False
        '
        'imgCancelPush
        '
        Me.imgCancelPush.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelPush.Location = New System.Drawing.Point(148, 399)
        Me.imgCancelPush.Name = "imgCancelPush"
        Me.imgCancelPush.Size = New System.Drawing.Size(72, 40)
        Me.imgCancelPush.TabIndex = 8
        Me.imgCancelPush.TabStop = False
        Me.imgCancelPush.Visible = False
        '
        'imgCancelFly
        '
        Me.imgCancelFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCancelFly.Location = New System.Drawing.Point(148, 399)
        Me.imgCancelFly.Name = "imgCancelFly"
        Me.imgCancelFly.Size = New System.Drawing.Size(72, 40)
        Me.imgCancelFly.TabIndex = 9
        Me.imgCancelFly.TabStop = False
        Me.imgCancelFly.Visible = False
        '
        'imgUnchecked
        '
        Me.imgUnchecked.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgUnchecked.Location = New System.Drawing.Point(419, 396)
        Me.imgUnchecked.Name = "imgUnchecked"
        Me.imgUnchecked.Size = New System.Drawing.Size(41, 32)
        Me.imgUnchecked.TabIndex = 10
        Me.imgUnchecked.TabStop = False
        '
        'imgOKPush
        '
        Me.imgOKPush.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKPush.Location = New System.Drawing.Point(62, 397)
        Me.imgOKPush.Name = "imgOKPush"
        Me.imgOKPush.Size = New System.Drawing.Size(73, 43)
        Me.imgOKPush.TabIndex = 11
        Me.imgOKPush.TabStop = False
        Me.imgOKPush.Visible = False
        '
        'imgOKFly
        '
        Me.imgOKFly.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgOKFly.Location = New System.Drawing.Point(62, 397)
        Me.imgOKFly.Name = "imgOKFly"
        Me.imgOKFly.Size = New System.Drawing.Size(73, 43)
        Me.imgOKFly.TabIndex = 12
        Me.imgOKFly.TabStop = False
        Me.imgOKFly.Visible = False
        '
        'imgMain
        '
        Me.imgMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgMain.Location = New System.Drawing.Point(0, 0)
        Me.imgMain.Name = "imgMain"
        Me.imgMain.Size = New System.Drawing.Size(616, 473)
        Me.imgMain.TabIndex = 13
        Me.imgMain.TabStop = False
        '
        'frmDisclaimer
        '
        Me.AcceptButton = Me.cmdAgree
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(615, 475)
        Me.Controls.Add(Me.txtDisclaimer)
        Me.Controls.Add(Me.cmdDecline)
        Me.Controls.Add(Me.cmdAgree)
        Me.Controls.Add(Me.imgOKReg)
        Me.Controls.Add(Me.imgOKStatic)
        Me.Controls.Add(Me.imgCancelStatic)
        Me.Controls.Add(Me.imgCancelReg)
        Me.Controls.Add(Me.imgChecked)
        Me.Controls.Add(Me.imgCancelPush)
        Me.Controls.Add(Me.imgCancelFly)
        Me.Controls.Add(Me.imgUnchecked)
        Me.Controls.Add(Me.imgOKPush)
        Me.Controls.Add(Me.imgOKFly)
        Me.Controls.Add(Me.imgMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(262, 287)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisclaimer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GalraNo® - Disclaimer"
        CType(Me.imgOKReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelReg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelPush, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCancelFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgUnchecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKPush, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOKFly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
