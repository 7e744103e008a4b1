<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TALBETRAHelp
    Inherits MITAREXReleaserControl

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As [Boolean])
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If

                If pPic IsNot Nothing Then
                    pPic.Dispose()
                    pPic = Nothing
                End If
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TALBETRAHelp))
        Me.pnlBackground = New System.Windows.Forms.Panel
        Me.pnlBottomBlack = New System.Windows.Forms.Panel
        Me.pnlRightBlack = New System.Windows.Forms.Panel
        Me.pnlNote = New System.Windows.Forms.Panel
        Me.lblHelpDetail = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlBackground.SuspendLayout()
        Me.pnlNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBackground
        '
        Me.pnlBackground.BackColor = System.Drawing.Color.Transparent
        Me.pnlBackground.Controls.Add(Me.pnlBottomBlack)
        Me.pnlBackground.Controls.Add(Me.pnlRightBlack)
        Me.pnlBackground.Controls.Add(Me.pnlNote)
        Me.pnlBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackground.Location = New System.Drawing.Point(0, 0)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(476, 344)
        Me.pnlBackground.TabIndex = 0
        '
        'pnlBottomBlack
        '
        Me.pnlBottomBlack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottomBlack.AutoSize = True
        Me.pnlBottomBlack.BackColor = System.Drawing.Color.Black
        Me.pnlBottomBlack.Location = New System.Drawing.Point(8, 339)
        Me.pnlBottomBlack.Name = "pnlBottomBlack"
        Me.pnlBottomBlack.Size = New System.Drawing.Size(463, 5)
        Me.pnlBottomBlack.TabIndex = 2
        '
        'pnlRightBlack
        '
        Me.pnlRightBlack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRightBlack.AutoSize = True
        Me.pnlRightBlack.BackColor = System.Drawing.Color.Black
        Me.pnlRightBlack.Location = New System.Drawing.Point(471, 8)
        Me.pnlRightBlack.Name = "pnlRightBlack"
        Me.pnlRightBlack.Size = New System.Drawing.Size(5, 336)
        Me.pnlRightBlack.TabIndex = 1
        '
        'pnlNote
        '
        Me.pnlNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNote.BackColor = System.Drawing.Color.White
        Me.pnlNote.Controls.Add(Me.lblHelpDetail)
        Me.pnlNote.Controls.Add(Me.lblTitle)
        Me.pnlNote.Location = New System.Drawing.Point(0, 0)
        Me.pnlNote.Name = "pnlNote"
        Me.pnlNote.Size = New System.Drawing.Size(471, 338)
        Me.pnlNote.TabIndex = 0
        '
        'lblHelpDetail
        '
        Me.lblHelpDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpDetail.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHelpDetail.Location = New System.Drawing.Point(0, 20)
        Me.lblHelpDetail.Name = "lblHelpDetail"
        Me.lblHelpDetail.Padding = New System.Windows.Forms.Padding(20, 10, 0, 0)
        Me.lblHelpDetail.Size = New System.Drawing.Size(471, 582)
        Me.lblHelpDetail.TabIndex = 1
        Me.lblHelpDetail.Text = resources.GetString("lblHelpDetail.Text")
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.lblTitle.Size = New System.Drawing.Size(215, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Note Help Title Goes Here"
        '
        'TALBETRAHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlBackground)
        Me.Name = "TALBETRAHelp"
        Me.Size = New System.Drawing.Size(476, 344)
        Me.pnlBackground.ResumeLayout(False)
        Me.pnlBackground.PerformLayout()
        Me.pnlNote.ResumeLayout(False)
        Me.pnlNote.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBackground As System.Windows.Forms.Panel
    Friend WithEvents pnlNote As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomBlack As System.Windows.Forms.Panel
    Friend WithEvents pnlRightBlack As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblHelpDetail As System.Windows.Forms.Label

End Class
