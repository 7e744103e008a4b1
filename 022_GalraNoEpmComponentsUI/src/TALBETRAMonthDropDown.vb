''' <summary>
''' A borderless pop-up form holding one MonthCalendar, placed at the screen position of a masked
''' text box so a date can be picked for it. The constructor positions the form, preselects a day
''' from the box's text and wires the handlers. Picking a day writes it back as MM/dd/yyyy and hides
''' the form, losing activation closes the form, and closing returns focus to the box. The form
''' follows the calendar's size through the calendar's Resize event.
''' </summary>
Public Class TALBETRAMonthDropDown
    Inherits System.Windows.Forms.Form
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"

    Private dtOwner As MaskedTextBox
    Private mnthCal As New MonthCalendar
    Public Property Calendar() As MonthCalendar
        Get
            If mnthCal Is Nothing Then
                mnthCal = New MonthCalendar
            End If
            Return mnthCal
        End Get

        Set(ByVal value As MonthCalendar)
            mnthCal = value
        End Set
    End Property

    Public Sub New(ByVal owner As MaskedTextBox)
        dtOwner = owner
        ' These are screen coordinates, which the Manual start position uses directly for Top and
        ' Left.
        Dim pos As Point = owner.PointToScreen(New Point(0, 0))

        mnthCal.Location = New System.Drawing.Point(0, 0)
        mnthCal.Name = "mnthCal"
        mnthCal.ShowToday = False
        mnthCal.ShowTodayCircle = False
        mnthCal.TabIndex = 1
        mnthCal.Visible = True
        mnthCal.MaxSelectionCount = 1
        mnthCal.Margin = New Windows.Forms.Padding(0)
        mnthCal.BackColor = Color.WhiteSmoke

        Me.Padding = New Windows.Forms.Padding(0)

        Me.StartPosition = Windows.Forms.FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        'AccAttr - Top of the month dropdown should not be on the control for AccAttr            
        If owner.Parent IsNot Nothing Then
            ' For a box on a form named "Account", the pop-up opens above the box. With pos.Y 300
            ' and a box height of 20, Top is 300 - 180 = 120; otherwise Top is 320.
            If owner.Parent.FindForm().Name = "Account" Then
                Me.Top = pos.Y - (dtOwner.Height + 160)
            Else
                Me.Top = pos.Y + dtOwner.Height
            End If
        Else

            Me.Top = pos.Y + dtOwner.Height
        End If
        Me.Left = pos.X
        mnthCal.Dock = DockStyle.None
        Controls.Add(mnthCal)


        ' Text in the MM/dd/yyyy form written below, or otherwise accepted by IsDate, preselects that
        ' day; anything else, including an empty mask, falls back to today. Both ends get the same
        ' day because only one day can be selected.
        Dim picked As DateTime
        ' With CurrentCulture, the "/" in the format stands for the culture's date separator. The
        ' DateSelected handler writes with the same format and culture, so a value written back
        ' parses here again.
        If DateTime.TryParseExact(dtOwner.Text, DATE_FORMAT, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, picked) Then
            Me.mnthCal.SelectionStart = picked
            Me.mnthCal.SelectionEnd = picked
        ElseIf IsDate(dtOwner.Text) Then
            Me.mnthCal.SelectionStart = Convert.ToDateTime(dtOwner.Text)
            Me.mnthCal.SelectionEnd = Convert.ToDateTime(dtOwner.Text)
        Else
            Me.mnthCal.SelectionStart = DateTime.Today
            Me.mnthCal.SelectionEnd = DateTime.Today
        End If

        ' Losing activation, such as a click elsewhere, closes the pop-up, and closing hands focus
        ' back to the text box.
        AddHandler Deactivate, AddressOf MonthDropDown_Deactivated
        AddHandler FormClosed, AddressOf MonthDropDown_FormClosed
        AddHandler mnthCal.Resize, AddressOf mnthCal_Resize
        AddHandler mnthCal.DateSelected, AddressOf mnthCal_DateSelected
    End Sub

    Private Sub MonthDropDown_Deactivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub MonthDropDown_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Me.dtOwner.Focus()
    End Sub

    Private Sub mnthCal_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        ' Only e.Start is used, since MaxSelectionCount of 1 makes the range a single day.
        dtOwner.Text = e.Start.ToString(DATE_FORMAT)
        Me.Hide()
    End Sub

    Private Sub mnthCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The calendar is not docked, so the form is sized to match it.
        Me.Size = New Size(mnthCal.Width, mnthCal.Height)
    End Sub
End Class
