<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXMonthCal
  Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.calMulti = New Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti()
        Me.UltraCalendarInfo1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo(Me.components)
        Me.UltraCalendarLook1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook(Me.components)
        Me.tmrCheckEvents = New System.Windows.Forms.Timer(Me.components)
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        CType(Me.calMulti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'calMulti
        '
        Me.calMulti.AllowDrop = True
        Me.calMulti.AllowMonthPopup = False
        Me.calMulti.AllowMonthSelection = False
        Me.calMulti.AllowWeekSelection = False
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.calMulti.Appearance = Appearance1
        Me.calMulti.BackColor = System.Drawing.SystemColors.Control
        Me.calMulti.BorderStyle = CType(1, Infragistics.Win.UIElementBorderStyle)
        Me.calMulti.CalendarInfo = Me.UltraCalendarInfo1
        Me.calMulti.CalendarLook = Me.UltraCalendarLook1
        Me.calMulti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.calMulti.Location = New System.Drawing.Point(1, 1)
        Me.calMulti.MonthDimensions = New System.Drawing.Size(4, 3)
        Me.calMulti.MonthHeaderPadding = New System.Drawing.Size(0, 0)
        Me.calMulti.MonthPadding = New System.Drawing.Size(0, 0)
        Me.calMulti.MonthScrollButtonsVisible = Infragistics.Win.DefaultableBoolean.False
        Me.calMulti.Name = "calMulti"
        Me.calMulti.ResizeMode = CType(2, Infragistics.Win.UltraWinSchedule.ResizeMode)
        Me.calMulti.Size = New System.Drawing.Size(549, 428)
        Me.calMulti.TabIndex = 0
        Me.calMulti.TrailingDaysVisible = False
        Me.calMulti.YearScrollButtonsVisible = Infragistics.Win.DefaultableBoolean.False
        '
        'UltraCalendarInfo1
        '
        Me.UltraCalendarInfo1.AllowAllDayEvents = False
        Me.UltraCalendarInfo1.AppointmentActionsEnabled = False
        Me.UltraCalendarInfo1.DataBindingsForAppointments.BindingContextControl = Me
        Me.UltraCalendarInfo1.DataBindingsForOwners.BindingContextControl = Me
        Me.UltraCalendarInfo1.SelectTypeDay = CType(1, Infragistics.Win.UltraWinSchedule.SelectType)
        '
        'UltraCalendarLook1
        '
        Appearance2.BorderColor = System.Drawing.Color.Black
        Me.UltraCalendarLook1.MonthAppearance = Appearance2
        Appearance3.BorderColor = System.Drawing.Color.Black
        Me.UltraCalendarLook1.MonthDayAppearance = Appearance3
        Appearance4.AlphaLevel = CType(255, Short)
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.BackColor2 = System.Drawing.Color.Transparent
        Appearance4.BackColorAlpha = Infragistics.Win.Alpha.Transparent
        Appearance4.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance4.BorderColor = System.Drawing.SystemColors.Control
        Appearance4.BorderColor3DBase = System.Drawing.SystemColors.Control
        Me.UltraCalendarLook1.MonthHeaderAppearance = Appearance4
        Me.UltraCalendarLook1.ViewStyle = CType(3, Infragistics.Win.UltraWinSchedule.ViewStyle)
        '
        'tmrCheckEvents
        '
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblYear)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(1, 1)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(549, 24)
        Me.pnlHeader.TabIndex = 1
        '
        'lblYear
        '
        Me.lblYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(435, 3)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(103, 18)
        Me.lblYear.TabIndex = 1
        Me.lblYear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(9, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(397, 18)
        Me.lblTitle.TabIndex = 0
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(1, 413)
        Me.HScrollBar1.Maximum = 20
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(549, 16)
        Me.HScrollBar1.TabIndex = 2
        Me.HScrollBar1.Value = 6
        '
        'MITAREXMonthCal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.calMulti)
        Me.Name = "MITAREXMonthCal"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(551, 430)
        CType(Me.calMulti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents calMulti As Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti
    Friend WithEvents UltraCalendarLook1 As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
    Friend WithEvents UltraCalendarInfo1 As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Friend WithEvents tmrCheckEvents As System.Windows.Forms.Timer
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents lblYear As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
End Class
