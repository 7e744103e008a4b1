''' <summary>
''' A panel version of the month pop-up: one MonthCalendar placed just below a masked text box, with
''' the day preselected from the box's text in the same way. Its position is computed in the owner
''' form's client coordinates, so it lines up only when added directly to that form, and the owner
''' must already be on a form. The constructor attaches no event handlers, so any reaction to a
''' selection has to be wired through Calendar.
''' </summary>
Public Class TALBETRAMonthDropDownTypeTwo
    Inherits System.Windows.Forms.Panel
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"

    Private dtOwner As MaskedTextBox
    Private mnthCal As New MonthCalendar
    Private result As Boolean

    Public Property Calendar() As MonthCalendar
        Get
            If mnthCal Is Nothing Then
                mnthCal = New MonthCalendar
            End If
            Return mnthCal
        End Get

        Set(ByVal value As MonthCalendar)
            ' Replacing the calendar only changes what this property returns; the calendar added
            ' in the constructor stays on the panel.
            mnthCal = value
        End Set
    End Property

    Public Sub New(ByVal owner As MaskedTextBox)
        dtOwner = owner
        'getting the parent form point to calculate the location
        Dim pos As Point = owner.FindForm().PointToClient(owner.PointToScreen(New Point(0, 0)))

        mnthCal.Location = New System.Drawing.Point(0, 0)
        mnthCal.Name = "mnthCal"
        mnthCal.ShowToday = False
        mnthCal.ShowTodayCircle = False
        mnthCal.TabIndex = 1
        mnthCal.Visible = True
        mnthCal.MaxSelectionCount = 1
        mnthCal.Margin = New Windows.Forms.Padding(0)
        mnthCal.BackColor = Color.WhiteSmoke

        ' The panel sits just below the text box, in the form's client coordinates.
        Me.Top = pos.Y + owner.Height
        Me.Left = pos.X

        Me.Padding = New Windows.Forms.Padding(0)
        Me.Size = New Drawing.Size(mnthCal.Width + 50, mnthCal.Height - 10)

        mnthCal.Dock = DockStyle.None
        mnthCal.BringToFront()
        mnthCal.Focus()
        Controls.Add(mnthCal)
        Me.BringToFront()

        Dim picked As DateTime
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
    End Sub

End Class
