''' <summary>
''' A borderless popup form, kept off the taskbar, that hosts a calendar next to a MaskedTextBox and
''' writes the chosen date back as MM/dd/yyyy text. The constructor places the form at the owner's
''' screen position, seeds the selection from the owner's text and wires the event handlers. Picking
''' a date writes the text and hides the form, losing activation closes it, and closing returns
''' focus to the owner. The quick-link handlers move the selection relative to the current selection
''' through SetDate.
''' </summary>
Public Class TALBETRAMonthDropDownQuickLink
    Inherits Form
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"
    Private dtOwner As MaskedTextBox
    Public WithEvents mnthCal As New TALBETRACalendar
    Public Sub New(ByVal owner As MaskedTextBox)
        Dim frmLoc As Point
        dtOwner = owner
        ' Top and Left are screen coordinates under Manual start position, so the owner's client
        ' origin is converted to screen space.
        frmLoc = owner.PointToScreen(New Point(0, 0))
        mnthCal.Location = New Point(0, 0)
        mnthCal.Name = "mnthCal"
        mnthCal.ShowToday = False
        mnthCal.ShowTodayCircle = False
        mnthCal.TabIndex = 1
        mnthCal.Visible = True
        mnthCal.MaxSelectionCount = 1
        mnthCal.Margin = New Padding(0)
        mnthCal.BackColor = Color.WhiteSmoke
        Padding = New Padding(0)
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        FormBorderStyle = FormBorderStyle.None

        If (Not owner.Parent Is Nothing) Then
            ' On a form named "Account" the popup opens above the box: an owner at Y=500 with
            ' height 20 gives Top=500-180=320, otherwise 520.
            If owner.Parent.FindForm().Name = "Account" Then
                Top = (frmLoc.Y) - (dtOwner.Height + 160)
            Else
                Top = frmLoc.Y + dtOwner.Height
            End If
        Else
            Top = frmLoc.Y + dtOwner.Height
        End If
        Left = frmLoc.X
        ' This fixed size holds only until the calendar raises Resize, which makes the form match
        ' the calendar.
        Size = New Size(228, 175)
        mnthCal.Dock = DockStyle.None
        Controls.Add(mnthCal)

        Dim picked As DateTime
        ' The exact MM/dd/yyyy parse is tried first, then a general date parse, then today; an
        ' unfilled mask such as "  /  /" falls through to today.
        If DateTime.TryParseExact(dtOwner.Text, DATE_FORMAT, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, picked) Then
            mnthCal.SelectionStart = picked
            mnthCal.SelectionEnd = picked
        ElseIf IsDate(dtOwner.Text) Then
            mnthCal.SelectionStart = Convert.ToDateTime(dtOwner.Text)
            mnthCal.SelectionEnd = Convert.ToDateTime(dtOwner.Text)
        Else
            mnthCal.SelectionStart = Date.Today
            mnthCal.SelectionEnd = Date.Today
        End If

        AddHandler Me.Deactivate, AddressOf MonthDropDown_Deactivated
        AddHandler Me.FormClosed, AddressOf MonthDropDown_FormClosed
        AddHandler mnthCal.Resize, AddressOf mnthCal_Resize
        AddHandler mnthCal.DateSelected, AddressOf mnthCal_DateSelected
    End Sub
    Private Sub MonthDropDown_Deactivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub MonthDropDown_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        dtOwner.Focus()
    End Sub
    Private Sub mnthCal_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)
        ' With MaxSelectionCount at 1, Start is the single picked day.
        dtOwner.Text = e.Start.ToString(DATE_FORMAT)
        Me.Hide()
    End Sub

    Private Sub mnthCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Size = New Size(mnthCal.Width, mnthCal.Height)
    End Sub
    ''' <summary>
    ''' The setter replaces the field, so the Handles clauses follow the new calendar, but handlers
    ''' added with AddHandler in the constructor stay on the old instance.
    ''' </summary>
    Public Property Calendar() As TALBETRACalendar
        Get
            If mnthCal Is Nothing Then
                mnthCal = New TALBETRACalendar()
            End If
            Return mnthCal
        End Get
        Set(ByVal value As TALBETRACalendar)
            mnthCal = value
        End Set
    End Property

    ''' <summary>
    ''' The Today link resets the selection to the calendar's TodayDate instead of stepping from the
    ''' current selection.
    ''' </summary>
    Private Sub mnthCal_TodayLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles mnthCal.TodayLinkClicked
        mnthCal.SetDate = mnthCal.TodayDate
    End Sub

    Private Sub mnthCal_TwoWksLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles mnthCal.TwoWksLinkClicked
        ' Quick links step from the current selection, not from today. Date drops any time of
        ' day. AddMonths clamps the day, so 01/31 plus 3 months gives 04/30.
        mnthCal.SetDate = mnthCal.SelectionStart.AddDays(14.0).Date
    End Sub

    Private Sub mnthCal_ThreeMosLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles mnthCal.ThreeMosLinkClicked
        mnthCal.SetDate = mnthCal.SelectionStart.AddMonths(3).Date
    End Sub

    Private Sub mnthCal_SixMosLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles mnthCal.SixMosLinkClicked
        ' Like the three-month link, this counts from SelectionStart, so clicking twice moves
        ' twelve months in total.
        mnthCal.SetDate = mnthCal.SelectionStart.AddMonths(6).Date
    End Sub

End Class
