<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TALBETRAInfoIcon
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.imgIcon = New System.Windows.Forms.PictureBox
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgIcon
        '
        Me.imgIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgIcon.BackColor = SystemColors.Control
        Me.imgIcon.Image = PlaceholderImages.InfoIcon(New Size(32, 32))
        Me.imgIcon.Location = New Point(4, 0)
        Me.imgIcon.Name = "imgInfoIcon"
        Me.imgIcon.Size = New System.Drawing.Size(32, 32)
        Me.imgIcon.TabIndex = 0
        Me.imgIcon.TabStop = False
        '
        'UserControl1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = SystemColors.Control
        Me.Controls.Add(Me.imgIcon)
        Me.Location = New Point(6, 0)
        Me.Name = "TALBETRAInfoControl"
        Me.Size = New Size(28, 30)
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Public WithEvents imgIcon As System.Windows.Forms.PictureBox

End Class
