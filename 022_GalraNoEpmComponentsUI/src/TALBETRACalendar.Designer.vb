<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TALBETRACalendar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.link6mos = New System.Windows.Forms.LinkLabel()
        Me.link3mos = New System.Windows.Forms.LinkLabel()
        Me.link2wks = New System.Windows.Forms.LinkLabel()
        Me.linkToday = New System.Windows.Forms.LinkLabel()
        Me.mnthCal = New System.Windows.Forms.MonthCalendar()
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.Color.White
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.link6mos)
        Me.panel1.Controls.Add(Me.link3mos)
        Me.panel1.Controls.Add(Me.link2wks)
        Me.panel1.Controls.Add(Me.linkToday)
        Me.panel1.Location = New System.Drawing.Point(1, 146)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(225, 25)
        Me.panel1.TabIndex = 3
        '
        'link6mos
        '
        Me.link6mos.AutoSize = True
        Me.link6mos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.link6mos.Location = New System.Drawing.Point(171, 2)
        Me.link6mos.Name = "link6mos"
        Me.link6mos.Size = New System.Drawing.Size(48, 15)
        Me.link6mos.TabIndex = 3
        Me.link6mos.TabStop = True
        Me.link6mos.Text = "+6 mos"
        '
        'link3mos
        '
        Me.link3mos.AutoSize = True
        Me.link3mos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.link3mos.Location = New System.Drawing.Point(109, 2)
        Me.link3mos.Name = "link3mos"
        Me.link3mos.Size = New System.Drawing.Size(48, 15)
        Me.link3mos.TabIndex = 2
        Me.link3mos.TabStop = True
        Me.link3mos.Text = "+3 mos"
        '
        'link2wks
        '
        Me.link2wks.AutoSize = True
        Me.link2wks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.link2wks.Location = New System.Drawing.Point(52, 2)
        Me.link2wks.Name = "link2wks"
        Me.link2wks.Size = New System.Drawing.Size(45, 15)
        Me.link2wks.TabIndex = 1
        Me.link2wks.TabStop = True
        Me.link2wks.Text = "+2 wks"
        '
        'linkToday
        '
        Me.linkToday.AutoSize = True
        Me.linkToday.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkToday.Location = New System.Drawing.Point(1, 2)
        Me.linkToday.Name = "linkToday"
        Me.linkToday.Size = New System.Drawing.Size(40, 15)
        Me.linkToday.TabIndex = 0
        Me.linkToday.TabStop = True
        Me.linkToday.Text = "Today"
        '
        'mnthCal
        '
        Me.mnthCal.Location = New System.Drawing.Point(0, -1)
        Me.mnthCal.Name = "mnthCal"
        Me.mnthCal.TabIndex = 2
        '
        'TALBETRACalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.mnthCal)
        Me.Name = "TALBETRACalendar"
        Me.Size = New System.Drawing.Size(228, 171)
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panel1 As System.Windows.Forms.Panel
    Private WithEvents link6mos As System.Windows.Forms.LinkLabel
    Private WithEvents link3mos As System.Windows.Forms.LinkLabel
    Private WithEvents link2wks As System.Windows.Forms.LinkLabel
    Private WithEvents linkToday As System.Windows.Forms.LinkLabel
    Private WithEvents mnthCal As System.Windows.Forms.MonthCalendar
End Class
