' A user control that puts a MonthCalendar (mnthCal) together with four link labels and gives
' outside code access to the calendar through this one control. Each property reads or writes
' mnthCal directly, so the control keeps no copy of its own and mnthCal's own validation applies.
' Clicks on the links, and the calendar's mouse-down and date-selected events, are raised again as
' this control's events with Me as the sender.
Imports System.ComponentModel

Public Class TALBETRACalendar
    Inherits System.Windows.Forms.UserControl
    Implements ISupportInitialize
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

#End Region

    ''' <summary>
    ''' BeginInit and EndInit do nothing, so designer code that calls them around property settings
    ''' doesn't delay anything; each value goes to mnthCal as soon as it is set.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    ''' <summary>
    ''' The point goes unchanged to mnthCal.HitTest, which reads it in mnthCal's client coordinates;
    ''' if mnthCal is offset inside this control, callers must translate a point taken from this
    ''' control first.
    ''' </summary>
    Public Function HitTest(ByVal point As System.Drawing.Point) As System.Windows.Forms.MonthCalendar.HitTestInfo
        Return mnthCal.HitTest(point)
    End Function

    Public Property TodayDate() As System.DateTime
        Get
            Return mnthCal.TodayDate
        End Get
        Set(ByVal Value As System.DateTime)
            mnthCal.TodayDate = Value
        End Set
    End Property

    ''' <summary>
    ''' MonthCalendar refuses a MinDate later than its current MaxDate, so when moving the range
    ''' forward, set MaxDate before MinDate.
    ''' </summary>
    Public Property MinDate() As System.DateTime
        Get
            Return mnthCal.MinDate
        End Get
        Set(ByVal Value As System.DateTime)
            mnthCal.MinDate = Value
        End Set
    End Property

    Public Property MaxDate() As System.DateTime
        Get
            Return mnthCal.MaxDate
        End Get
        Set(ByVal Value As System.DateTime)
            mnthCal.MaxDate = Value
        End Set
    End Property

    ''' <summary>
    ''' MonthCalendar.SetDate sets both SelectionStart and SelectionEnd to the value, so the
    ''' selection becomes that single day; there is nothing to read back here, so callers use
    ''' SelectionStart instead.
    ''' </summary>
    Public WriteOnly Property SetDate() As System.DateTime
        Set(ByVal Value As System.DateTime)
            mnthCal.SetDate(Value)
        End Set
    End Property

    Public Property SelectionStart() As System.DateTime
        Get
            Return mnthCal.SelectionStart
        End Get
        Set(ByVal Value As System.DateTime)
            mnthCal.SelectionStart = Value
        End Set
    End Property

    ''' <summary>
    ''' MonthCalendar limits SelectionEnd - SelectionStart to MaxSelectionCount days, so a long
    ''' range may also need MaxSelectionCount raised first.
    ''' </summary>
    Public Property SelectionEnd() As System.DateTime
        Get
            Return mnthCal.SelectionEnd
        End Get
        Set(ByVal Value As System.DateTime)
            mnthCal.SelectionEnd = Value
        End Set
    End Property

    Public Property SelectionRange() As System.Windows.Forms.SelectionRange
        Get
            Return mnthCal.SelectionRange
        End Get
        Set(ByVal Value As System.Windows.Forms.SelectionRange)
            mnthCal.SelectionRange = Value
        End Set
    End Property

    Public Property ScrollChange() As Integer
        Get
            Return mnthCal.ScrollChange
        End Get
        Set(ByVal Value As Integer)
            mnthCal.ScrollChange = Value
        End Set
    End Property

    Public Property ShowToday() As Boolean
        Get
            Return mnthCal.ShowToday
        End Get
        Set(ByVal Value As Boolean)
            mnthCal.ShowToday = Value
        End Set
    End Property

    Public Property ShowTodayCircle() As Boolean
        Get
            Return mnthCal.ShowTodayCircle
        End Get
        Set(ByVal Value As Boolean)
            mnthCal.ShowTodayCircle = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts whole days, so 14 allows a selection of up to two weeks; MonthCalendar rejects values
    ''' below 1.
    ''' </summary>
    Public Property MaxSelectionCount() As Integer
        Get
            Return mnthCal.MaxSelectionCount
        End Get
        Set(ByVal Value As Integer)
            mnthCal.MaxSelectionCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Each handler passes the event args on unchanged but makes Me the sender, so subscribers see
    ''' this control, not the inner link or calendar.
    ''' </summary>
    Private Sub linkToday_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkToday.LinkClicked
        RaiseEvent TodayLinkClicked(Me, e)
    End Sub

    Private Sub link2wks_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link2wks.LinkClicked
        RaiseEvent TwoWksLinkClicked(Me, e)
    End Sub

    Private Sub link3mos_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link3mos.LinkClicked
        RaiseEvent ThreeMosLinkClicked(Me, e)
    End Sub

    Private Sub link6mos_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link6mos.LinkClicked
        RaiseEvent SixMosLinkClicked(Me, e)
    End Sub

    Private Sub mnthCal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnthCal.MouseDown
        RaiseEvent CalendarMouseDown(Me, e)
    End Sub

    Private Sub mnthCal_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mnthCal.DateSelected
        RaiseEvent DateSelected(Me, e)
    End Sub


#Region "Publish Events "
    ''' <summary>
    ''' Outside code must subscribe to these events, not to the private child controls' events, to
    ''' learn of link clicks, mouse-downs on the calendar and date selections.
    ''' </summary>
    Public Event TodayLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    Public Event TwoWksLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    Public Event ThreeMosLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    Public Event SixMosLinkClicked(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    Public Event CalendarMouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    Public Event DateSelected(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DateRangeEventArgs)
#End Region

End Class
