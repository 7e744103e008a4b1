' Wraps a multi-month calendar (calMulti) with a year label and a horizontal scroll bar so that
' one year is shown at a time, and re-raises clicks, mouse and drag input as this control's own
' events. Callers get per-date CalDay objects through Day or DayFromPos; these are created on
' demand and kept in mhshDaysByDate, and MainDrawFilter paints any stored date with that CalDay's
' colours. Named colour pairs in StyleSets reach a CalDay through its StyleSet property. The
' hit-test methods share mbFound, miMonthFromPos and mstrDayOfWeekFromPos: each resets them, then
' walks the element tree with CheckFromPos and reads the result. Changing the year by scroll bar,
' or by the active day crossing into another year, moves the active day to 1 January, updates
' lblYear and raises InitYear, with flags telling the active-day handler which moves are
' programmatic.
#Region " Imports "

Imports System.Windows.Forms
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinSchedule


#End Region

''' <summary>
''' Positions passed to WhereIs, MonthFromPos and DayOfWeekFromPos, and those in re-raised mouse
''' events, are in this control's client coordinates; DayFromPos takes calMulti's coordinates
''' instead.
''' </summary>
Public Class MITAREXMonthCal
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

#Region " Variables "

    ''' <summary>
    ''' Scroll bar value captured at construction; HScrollBar1_Scroll treats the distance from it as
    ''' a year offset from the current year.
    ''' </summary>
    Private miScrollStartVal As Int32
    Private mbResizable As Boolean = True
    ''' <summary>
    ''' Last active date recorded outside a refresh; while it still holds the default Date its year
    ''' is 1, which the handler reads as no previous date yet.
    ''' </summary>
    Private mdPreviousDate As Date
    ''' <summary>
    ''' Set while the handler repositions the active day for a new year, so nested handler runs skip
    ''' the year branch.
    ''' </summary>
    Private mbScrollYearOnDayChange As Boolean = False
    ''' <summary>
    ''' Set while the scroll bar moves the active day, so the handler does not treat that year
    ''' change as a crossing.
    ''' </summary>
    Private mbScrollbarClicked As Boolean = False
    ''' <summary>
    ''' Set around the programmatic jumps in the handler; while set, nested runs neither raise
    ''' SelChange nor overwrite mdPreviousDate.
    ''' </summary>
    Private mbRefreshingCalendar As Boolean = False
    Private mhshDays As New Dictionary(Of String, CalDay)
    ''' <summary>
    ''' Keys are full DateTime values, so a date with a time part is a different key from the same
    ''' day at midnight; presence of a key alone decides painting and WhereIs results.
    ''' </summary>
    Private mhshDaysByDate As New Dictionary(Of DateTime, CalDay)
    Private mclrCaptionBackColor As Drawing.Color
    ''' <summary>
    ''' Returned as the same list instance by SelectedDays, so callers edit this list directly.
    ''' </summary>
    Private mcollSelectedDays As New List(Of CalDay)
    Private mdicStyleSets As StyleSetsColl = New StyleSetsColl(Me)
    ''' <summary>
    ''' Last click position in calMulti client coordinates, used for the MonthClick walk.
    ''' </summary>
    Private m_ptClick As Point
    ''' <summary>
    ''' Stop flag for the recursive element walks; a walk ends early once it is True.
    ''' </summary>
    Private mbFound As Boolean = False
    ''' <summary>
    ''' Month number found by the last walk, or -1 when none.
    ''' </summary>
    Private miMonthFromPos As Int32
    ''' <summary>
    ''' Short day-of-week caption found by the last walk, or empty when none.
    ''' </summary>
    Private mstrDayOfWeekFromPos As String
    Private mbVisible As Boolean = True
#End Region

#Region " CP Event Delegates "

    Public Delegate Sub MonthYearDel(ByVal sender As Object, ByVal eventArgs As MonthYearArgs)

#End Region

#Region " CP Events "

    ''' <summary>
    ''' InitYear carries only YearNum; MonthClick carries MonthNum and YearNum; SelChange fills all
    ''' three MonthYearArgs fields.
    ''' </summary>
    Public Event InitYear As MonthYearDel
    Public Event MonthClick As MonthYearDel
    Public Event SelChange As MonthYearDel
    ''' <summary>
    ''' Raised with calMulti as sender and calMulti's coordinates unchanged, unlike the MouseDown
    ''' this class raises.
    ''' </summary>
    Public Shadows Event MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

#End Region

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The draw filter is attached first so the first paint already applies CalDay colours and
        ' strips the year from month captions.
        calMulti.DrawFilter = New MainDrawFilter(Me)
        ' Starts the view on 1 January of the active day's year. The text is parsed with the
        ' current culture.
        Dim dteTest As Date = Date.Parse("1/1/" & calMulti.CalendarInfo.ActiveDay.Date.Year.ToString)
        calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(dteTest, True)
        ' The year offset is measured from this value. Scrolling then adds it to Date.Now.Year,
        ' not to the year shown here: start 50 and new value 52 give the current year plus 2.
        miScrollStartVal = HScrollBar1.Value
        ' CalendarYear reads this text back as the displayed year.
        lblYear.Text = calMulti.CalendarInfo.ActiveDay.Date.Year.ToString

    End Sub

#End Region

#Region " Initializers "

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

#End Region

#Region " Dimensions Property "

    ''' <summary>
    ''' Any size can be set; only exactly one month by one month also changes the day border and
    ''' day-of-week caption styles, and other sizes leave those two styles as they were.
    ''' </summary>
    Public Property CalendarDimensions() As Drawing.Size
        Get
            Return calMulti.MonthDimensions
        End Get
        Set(ByVal Value As Drawing.Size)
            calMulti.MonthDimensions = Value
            If Value.Equals(New System.Drawing.Size(1, 1)) Then
                calMulti.BorderStyleDay = CType(8, Infragistics.Win.UIElementBorderStyle)
                calMulti.DayOfWeekCaptionStyle = CType(2, Infragistics.Win.UltraWinSchedule.DayOfWeekCaptionStyle)
            End If
        End Set
    End Property
#End Region

#Region " CalendarYear Property "

    ''' <summary>
    ''' Converts the trimmed label text to Integer implicitly, so text that is not a number throws;
    ''' this class only writes year numbers into the label.
    ''' </summary>
    Public ReadOnly Property CalendarYear() As Integer
        Get
            Return VB.Trim(lblYear.Text.ToString)
        End Get
    End Property

#End Region

#Region " BackColor Property "

    ''' <summary>
    ''' Setting also pushes the colour to the calendar's appearance so both paint alike; the getter
    ''' reports only the base value.
    ''' </summary>
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            calMulti.Appearance.BackColor = Value
        End Set

    End Property

#End Region

#Region " Resize methods "

    ''' <summary>
    ''' Splits the control size into a minimum day size: height 480 with 3 month rows gives 480 / 8
    ''' / 3 = 20, and width 640 with 4 month columns gives 20.
    ''' </summary>
    Private Sub MITAREXMonthCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If mbResizable Then
            Dim iHeight As Integer
            Dim iWidth As Integer
            iHeight = CInt(Me.Height / 8 / calMulti.MonthDimensions.Height)
            iWidth = CInt(Me.Width / 8 / calMulti.MonthDimensions.Width)
            calMulti.MinimumDaySize = New System.Drawing.Size(iWidth, iHeight)
        Else
            ' When resizing is off the minimum is cleared, so the calendar uses its own sizing.
            calMulti.MinimumDaySize = New System.Drawing.Size(0, 0)
        End If

    End Sub

#End Region

#Region " Resizeable Property "

    ''' <summary>
    ''' The setter only stores the flag; the day size changes at the next Resize event.
    ''' </summary>
    Public Property Resizable() As Boolean
        Get
            Return mbResizable
        End Get
        Set(ByVal Value As Boolean)
            mbResizable = Value

        End Set
    End Property

#End Region

#Region " FocusDate Property "

    ''' <summary>
    ''' FocusDate, TodayDate and [Date] all read and write the same active day, so setting any one
    ''' moves the others and runs the active-day handler.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FocusDate() As Date
        Get
            Return calMulti.CalendarInfo.ActiveDay.Date
        End Get
        Set(ByVal Value As Date)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(Value, True)
        End Set
    End Property

#End Region

#Region " TodayDate Property "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TodayDate() As Date
        Get
            Return calMulti.CalendarInfo.ActiveDay.Date
        End Get
        Set(ByVal Value As Date)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(Value, True)
        End Set
    End Property

#End Region

#Region " DateSelected Event "

    ''' <summary>
    ''' DateChanged and DateSelected are raised together with the same one-day range for every
    ''' active-day change, the programmatic jumps included.
    ''' </summary>
    Public Event DateSelected(ByVal eventSender As Object, ByVal eventArgs As DateRangeEventArgs)

#End Region

#Region " DateChanged Event "

    Public Event DateChanged(ByVal eventSender As Object, ByVal eventArgs As DateRangeEventArgs)

#End Region

#Region " AfterActiveDayChanged Event "

    ''' <summary>
    ''' Reports every active-day change. When the date enters a different year through the calendar
    ''' itself, it also redraws the year, announces it with InitYear and moves focus to the edge of
    ''' the new year.
    ''' </summary>
    Private Sub UltraCalendarInfo1_AfterActiveDayChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinSchedule.AfterActiveDayChangedEventArgs) Handles UltraCalendarInfo1.AfterActiveDayChanged
        Dim args As Infragistics.Win.UltraWinSchedule.AfterActiveDayChangedEventArgs = e
        Dim dateArgs As DateRangeEventArgs = New DateRangeEventArgs(args.Day.Date, args.Day.Date)
        Dim monthYearArgs As MonthYearArgs


        ' Raised before the year test, so subscribers also see the intermediate 31 December and 1
        ' January moves made below.
        RaiseEvent DateChanged(Me, dateArgs)

        RaiseEvent DateSelected(Me, dateArgs)

        monthYearArgs = New MonthYearArgs
        monthYearArgs.SelDate = args.Day.Date
        monthYearArgs.MonthNum = args.Day.Date.Month
        monthYearArgs.YearNum = args.Day.Date.Year

        ' Example: previous date 30 December of year N and new date 2 January of N+1 take this
        ' branch. A first change, a nested run, a scroll-bar move or a refresh do not take it.
        If (mdPreviousDate.Year <> args.Day.Date.Year) And (mdPreviousDate.Year <> 1) And mbScrollYearOnDayChange = False _
            And mbScrollbarClicked = False And mbRefreshingCalendar = False Then
            mbScrollYearOnDayChange = True

            Dim dteNewDate As Date
            Dim objMonthYearArgs As New MonthYearArgs
            mbRefreshingCalendar = True
            ' The active day ends on 1 January of the new year after first passing through
            ' 31 December.
            dteNewDate = New Date(args.Day.Date.Year, 12, 31)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(dteNewDate, True)
            dteNewDate = New Date(args.Day.Date.Year, 1, 1)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(dteNewDate, True)
            ' Cleared before the FocusDate assignment below, so that assignment runs the handler
            ' as an ordinary change: it raises SelChange and records its date.
            mbRefreshingCalendar = False
            objMonthYearArgs.YearNum = dteNewDate.Year
            lblYear.Text = objMonthYearArgs.YearNum.ToString
            RaiseEvent InitYear(Me, objMonthYearArgs)
            calMulti.Refresh()
            ' Moving back a year lands focus on 31 December of the new year, and moving forward
            ' lands it on 1 January, not on the day clicked.
            If mdPreviousDate.Year > args.Day.Date.Year Then
                FocusDate = New Date(args.Day.Date.Year, 12, 31)
            Else
                ' The string is converted implicitly to Date with the current culture, like the
                ' parse in the constructor.
                FocusDate = "01/01/" & args.Day.Date.Year.ToString
            End If
            mbScrollYearOnDayChange = False

        Else
            ' In the year branch this outer run raises no SelChange itself; the nested FocusDate
            ' change raises it.
            If Not mbRefreshingCalendar Then
                RaiseEvent SelChange(Me, monthYearArgs)
            End If
        End If

        ' The outer run writes last, so after a year crossing mdPreviousDate holds the day that
        ' triggered it and not the focus date.
        If Not mbRefreshingCalendar Then
            mdPreviousDate = args.Day.Date
        End If

    End Sub

#End Region

#Region " Day Property "

    ''' <summary>
    ''' Parses the text with the current culture, and bad text throws. A date not yet stored gets a
    ''' new CalDay with default colours, so merely reading this property makes that day painted by
    ''' the draw filter and found by WhereIs.
    ''' </summary>
    Public ReadOnly Property Day(ByVal sDate As String) As CalDay
        Get
            Dim oDay As CalDay = Nothing
            Dim dDate As Date = Date.Parse(sDate)
            If mhshDaysByDate.ContainsKey(dDate) Then
                oDay = DirectCast(mhshDaysByDate(dDate), CalDay)
            Else

                oDay = New CalDay(Me)
                oDay.Date = dDate
                mhshDaysByDate(dDate) = oDay
            End If

            Return oDay
        End Get
    End Property

#End Region

#Region " WhereIs Method "

    ''' <summary>
    ''' Tests the year label first, then the day-of-week headers, then stored days. A hit on a month
    ''' caption sets only the month, so it falls through to the day lookup.
    ''' </summary>
    Public Function WhereIs(ByVal x As Integer, ByVal y As Integer) As enWhereIs
        Dim pt As New Point(x, y)
        If Me.lblYear.ClientRectangle.Contains(Me.lblYear.PointToClient(Me.PointToScreen(pt))) Then
            Return enWhereIs.ssYearWhereIsBeginYear
        End If
        ' CheckFromPos compares against calMulti element rectangles, so the point is moved into
        ' calMulti's space through screen coordinates.
        pt = calMulti.PointToClient(Me.PointToScreen(pt))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, pt)
        If Not String.IsNullOrEmpty(mstrDayOfWeekFromPos) Then
            Return enWhereIs.ssYearWhereIsDayofWeek
        End If

        Dim oDay As Infragistics.Win.UltraWinSchedule.Day = calMulti.GetDayFromPoint(pt.X, pt.Y)
        ' Looks the day up without adding it, so only days already stored in mhshDaysByDate
        ' count.
        If oDay IsNot Nothing Then
            If mhshDaysByDate.ContainsKey(oDay.Date) Then
                Return enWhereIs.ssWhereIsSelectedDateButton
            End If
        End If

        Return enWhereIs.ssNone

    End Function

#End Region

#Region " AllowNullDate Property "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AllowNullDate() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

#End Region

#Region " DefaultDate Property "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DefaultDate() As Date
        Get

        End Get
        Set(ByVal Value As Date)

        End Set
    End Property

#End Region

#Region " CaptionBackColor Property "

    Public Property CaptionBackColor() As Drawing.Color
        Get
            Return mclrCaptionBackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            mclrCaptionBackColor = Value
        End Set
    End Property

#End Region

#Region " Date Property "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property [Date]() As Date
        Get
            Return TodayDate
        End Get
        Set(ByVal Value As Date)
            TodayDate = Value
        End Set
    End Property

#End Region

#Region " MonthFromPos Method "

    ''' <summary>
    ''' Month numbers run from 1, so a value above zero means a hit. A day-of-week header also sets
    ''' the month of the month that holds it. On no hit the returned CalObject has Month 0 and no
    ''' Caption.
    ''' </summary>
    Public Function MonthFromPos(ByVal x As Int32, ByVal y As Int32) As CalObject
        Dim pt As New Point(x, y)
        pt = calMulti.PointToClient(Me.PointToScreen(pt))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, pt)
        If miMonthFromPos > 0 Then
            Dim oMonth As New CalObject
            oMonth.Month = miMonthFromPos
            Return oMonth
        Else
            Return New CalObject
        End If
    End Function
#End Region

#Region " SelectedDays Property "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedDays() As Generic.List(Of CalDay)
        Get
            Return mcollSelectedDays
        End Get
    End Property
#End Region

#Region " DayCount Property "

    ''' <summary>
    ''' Days in the active day's month, e.g. 29 when it lies in a leap-year February.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DayCount() As Integer
        Get
            Return Date.DaysInMonth(TodayDate.Year, TodayDate.Month)
        End Get
    End Property

#End Region

#Region " DayOfWeekFromPos Method "

    ''' <summary>
    ''' A day-of-week match does not set mbFound, so the walk goes on, and a later matching header
    ''' in tree order replaces the caption.
    ''' </summary>
    Public Function DayOfWeekFromPos(ByVal x As Int32, ByVal y As Int32) As CalObject
        Dim pt As New Point(x, y)
        pt = calMulti.PointToClient(Me.PointToScreen(pt))
        mstrDayOfWeekFromPos = String.Empty
        miMonthFromPos = -1
        mbFound = False
        CheckFromPos(calMulti.UIElement, pt)
        If Not String.IsNullOrEmpty(mstrDayOfWeekFromPos) Then
            Dim oCal As New CalObject
            oCal.Caption = mstrDayOfWeekFromPos
            Return oCal
        Else
            Return New CalObject
        End If

    End Function

#End Region

#Region " DayFromPos Method "

    ''' <summary>
    ''' The coordinates go straight to calMulti without conversion. Like Day, a day not yet stored
    ''' is created and stored, so the cell becomes painted.
    ''' </summary>
    Public Function DayFromPos(ByVal x As Integer, ByVal y As Integer) As CalDay
        Dim oDay As CalDay = Nothing
        Dim oInfragisticsDay As Infragistics.Win.UltraWinSchedule.Day = Me.calMulti.GetDayFromPoint(x, y)

        If oInfragisticsDay Is Nothing Then
            Return Nothing
        End If

        If oInfragisticsDay IsNot Nothing AndAlso mhshDaysByDate.ContainsKey(oInfragisticsDay.Date) Then
            oDay = DirectCast(mhshDaysByDate(oInfragisticsDay.Date), CalDay)
        Else
            oDay = New CalDay(Me)
            oDay.Date = oInfragisticsDay.Date
            mhshDaysByDate(oInfragisticsDay.Date) = oDay
        End If


        Return oDay

    End Function

#End Region

#Region " StyleSets Method "

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property StyleSets() As StyleSetsColl
        Get
            Return mdicStyleSets
        End Get
    End Property

#End Region

#Region " calMulti_Click "

    ''' <summary>
    ''' The cursor position is taken when the click event runs and converted to calMulti's space;
    ''' mbFound is reset so the walk can find a new caption.
    ''' </summary>
    Private Sub calMulti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles calMulti.Click
        m_ptClick = calMulti.PointToClient(Cursor.Position)
        calMulti.GetChildAtPoint(m_ptClick, GetChildAtPointSkip.None)
        mbFound = False
        CheckForEvents(calMulti.UIElement, m_ptClick)

    End Sub

#End Region

#Region " CheckForEvents "

    ''' <summary>
    ''' Depth-first search for a month caption under the point. On a hit it records the month,
    ''' raises MonthClick with month and year, repaints and stops the walk. The header's first child
    ''' must be a TextUIElement, or the cast throws.
    ''' </summary>
    Private Sub CheckForEvents(ByVal elemIn As Infragistics.Win.UIElement, ByVal pt As Drawing.Point)
        If mbFound = True Then
            Exit Sub
        End If


        If TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
            Dim oHeaderEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement
            oHeaderEl = CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)
            If CType(oHeaderEl.ChildElements(0), Infragistics.Win.TextUIElement).TextArea.Contains(pt) Then
                Dim oMonthYearArgs As New MonthYearArgs
                Dim oMonthEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                oMonthEl = CType(oHeaderEl.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                oMonthYearArgs.MonthNum = oMonthEl.VisibleMonth.Month.MonthNumber
                oMonthYearArgs.YearNum = oMonthEl.VisibleMonth.Month.Year.YearNumber
                Me.miMonthFromPos = oMonthYearArgs.MonthNum
                RaiseEvent MonthClick(Me, oMonthYearArgs)
                calMulti.Refresh()
                mbFound = True
                Exit Sub
            End If

        End If

        Dim oChildEl As Infragistics.Win.UIElement
        For Each oChildEl In elemIn.ChildElements
            CheckForEvents(oChildEl, pt)
            If mbFound Then
                Exit For
            End If

        Next

    End Sub
#End Region

#Region " CheckFromPos "
    ''' <summary>
    ''' Returns at once while mbFound is True. Callers reset mbFound to False before each walk.
    ''' </summary>
    Private Sub CheckFromPos(ByVal elemIn As Infragistics.Win.UIElement, ByVal pt As Drawing.Point)
        If mbFound = True Then
            Exit Sub
        End If


        ' A month caption hit ends the walk; a day-of-week hit records its short caption and month
        ' but lets the walk continue.
        If TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
            Dim oHeaderEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement
            oHeaderEl = CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)
            If CType(oHeaderEl.ChildElements(0), Infragistics.Win.TextUIElement).TextArea.Contains(pt) Then
                Dim oMonthEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                oMonthEl = CType(oHeaderEl.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                Me.miMonthFromPos = oMonthEl.VisibleMonth.Month.MonthNumber
                mbFound = True
                Exit Sub
            End If
        ElseIf TypeOf elemIn Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement Then
            Dim oDayOfWeekHeader As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement
            oDayOfWeekHeader = CType(elemIn, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayOfWeekHeaderUIElement)
            If oDayOfWeekHeader.ClipRect.Contains(pt) Then
                Me.mstrDayOfWeekFromPos = oDayOfWeekHeader.DayOfWeek.ShortDescriptionResolved
                Dim oMonthEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement
                ' Assumes the MonthUIElement sits three parents above the day-of-week header; any
                ' other nesting makes this cast throw.
                oMonthEl = CType(oDayOfWeekHeader.Parent.Parent.Parent, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthUIElement)
                Me.miMonthFromPos = oMonthEl.VisibleMonth.Month.MonthNumber
            End If
        End If

        Dim oChildEl As Infragistics.Win.UIElement
        For Each oChildEl In elemIn.ChildElements
            CheckFromPos(oChildEl, pt)
            If mbFound Then
                Exit For
            End If

        Next

    End Sub
#End Region

    ''' <summary>
    ''' Each tick disables the timer, so once enabled it fires one more time at most.
    ''' </summary>
    Private Sub tmrCheckEvents_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCheckEvents.Tick
        tmrCheckEvents.Enabled = False
    End Sub

    Private Sub lblYear_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblYear.MouseDown
        ' The position is moved from label to control coordinates, so MouseDown subscribers get
        ' one coordinate space whether the press hit the label or the calendar.
        Dim pos As System.Drawing.Point = Me.PointToClient(lblYear.PointToScreen(New System.Drawing.Point(e.X, e.Y)))
        RaiseEvent MouseDown(Me, New System.Windows.Forms.MouseEventArgs(e.Button, e.Clicks, pos.X, pos.Y, e.Delta))
    End Sub

#Region "Overrides"

    ''' <summary>
    ''' CalDay colour fields raise no change notice, so callers refresh to have the draw filter
    ''' repaint with new colours.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        calMulti.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Hides the base Text so the title label shows the text.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Text() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal Value As String)
            lblTitle.Text = Value
        End Set
    End Property

#Region " MouseDown Event "

    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    Private Sub calMulti_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calMulti.MouseDown
        Dim pos As System.Drawing.Point = Me.PointToClient(calMulti.PointToScreen(New System.Drawing.Point(e.X, e.Y)))

        Dim args As New System.Windows.Forms.MouseEventArgs(e.Button, e.Clicks, pos.X, pos.Y, e.Delta)
        RaiseEvent MouseDown(Me, args)
    End Sub

#End Region

#Region " HScrollBar1_Scroll "

    ''' <summary>
    ''' The year is Date.Now.Year plus (NewValue - miScrollStartVal). The active day goes to 31
    ''' December and then 1 January of that year. With mbScrollbarClicked set, the handler treats
    ''' both moves as ordinary changes, raising SelChange for each, and mdPreviousDate ends on 1
    ''' January.
    ''' </summary>
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        Dim dteNewDate As Date
        Dim objMonthYearArgs As New MonthYearArgs
        If e.NewValue <> e.OldValue Then
            mbScrollbarClicked = True
            dteNewDate = New Date(Date.Now.Year + ((e.NewValue) - miScrollStartVal), 12, 31)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(dteNewDate, True)
            dteNewDate = Date.Parse("1/1/" & calMulti.CalendarInfo.ActiveDay.Date.Year.ToString)
            calMulti.CalendarInfo.ActiveDay = calMulti.CalendarInfo.GetDay(dteNewDate, True)
            objMonthYearArgs.YearNum = dteNewDate.Year
            lblYear.Text = objMonthYearArgs.YearNum.ToString
            RaiseEvent InitYear(Me, objMonthYearArgs)
            calMulti.Refresh()
            mbScrollbarClicked = False
        End If


    End Sub

#End Region

#Region " Drag Drop Support "

    Private Sub calMulti_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles calMulti.DragEnter
        ' Accepts any dragged data; only a dragged Control reaches DragDropEvent handlers.
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub calMulti_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles calMulti.DragLeave

    End Sub

    Public Event DragDropEvent(ByRef Source As Control, ByRef x As Single, ByRef y As Single)

    Private Sub calMulti_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles calMulti.DragDrop

        Dim xPos As Single
        Dim yPos As Single

        ' Drag coordinates arrive in screen space and are converted to this control's client
        ' space, not calMulti's.
        Dim pos As System.Drawing.Point = PointToClient(New System.Drawing.Point(e.X, e.Y))
        xPos = pos.X
        yPos = pos.Y

        ' Passes the data of the first offered format as the source, but only when it is a
        ' Control. Changes the handler makes to the ByRef arguments are not used afterwards.
        Dim oSource As Control = TryCast(e.Data.GetData(e.Data.GetFormats()(0)), Control)
        If oSource IsNot Nothing Then
            RaiseEvent DragDropEvent(oSource, xPos, yPos)
        End If

    End Sub

#End Region


#Region " MouseMove "

    Private Sub calMulti_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles calMulti.MouseMove
        RaiseEvent MouseMove(sender, e)

    End Sub

#End Region

#Region " Visible property "
    ''' <summary>
    ''' Returns the stored request rather than the base value, so it still reads True while a hidden
    ''' parent keeps the control from showing.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property
#End Region

#Region " StyleSet Class "

    ''' <summary>
    ''' Colour pair copied into a CalDay; the defaults match those of a new CalDay.
    ''' </summary>
    Public Class StyleSet
        Public BackColor As Color = SystemColors.Control
        Public ForeColor As Color = SystemColors.ControlText
    End Class

#End Region

#Region " CalDay Class "

    ''' <summary>
    ''' Display settings for one date, owned by the calendar that created it, which paints BackColor
    ''' and ForeColor for that date.
    ''' </summary>
    Public Class CalDay

        Private moOwner As MITAREXMonthCal
        Private msStyleSet As String = String.Empty
        Public [Date] As Date
        Public BackColor As Drawing.Color
        Public ForeColor As Drawing.Color

        Public Sub New(ByVal oOwner As MITAREXMonthCal)
            moOwner = oOwner
            Me.BackColor = SystemColors.Control
            Me.ForeColor = SystemColors.ControlText
        End Sub

        ''' <summary>
        ''' The name is stored before the lookup, so an unknown name throws from the dictionary yet
        ''' leaves the new name set. Colours are copied at assignment, so later edits to the
        ''' StyleSet do not reach this day.
        ''' </summary>
        Public Property StyleSet() As String
            Get
                Return msStyleSet
            End Get
            Set(ByVal Value As String)
                Dim oSS As MITAREXMonthCal.StyleSet
                msStyleSet = Value
                oSS = moOwner.StyleSets(Value)
                Me.BackColor = oSS.BackColor
                Me.ForeColor = oSS.ForeColor


            End Set
        End Property

    End Class

#End Region


#Region " CalObject Class "

    ''' <summary>
    ''' Result of the position queries; Month 0 and a Nothing Caption mean nothing was hit.
    ''' </summary>
    Public Class CalObject
        Public Caption As String
        Public Month As Int32
    End Class

#End Region

#Region " StyleSetsColl Collection "

    ''' <summary>
    ''' Style sets keyed by name.
    ''' </summary>
    Public Class StyleSetsColl
        Inherits Dictionary(Of String, StyleSet)

        Private moMonthCal As MITAREXMonthCal

        Public Overloads Sub Add(ByVal sName As String)
            ' With errors ignored, adding a name already present keeps the existing StyleSet and
            ' raises nothing.
            On Error Resume Next
            MyBase.Add(sName, New StyleSet)
        End Sub

        Public Sub New(ByVal oMonthCal As MITAREXMonthCal)
            MyBase.New()
            moMonthCal = oMonthCal
        End Sub

    End Class

#End Region

#Region " MonthYearArgs Class "

    Public Class MonthYearArgs
        Public MonthNum As Int32
        Public YearNum As Int32
        Public SelDate As Date
    End Class

#End Region

#Region " MainDrawFilter - Protected Class "

    Protected Class MainDrawFilter
        Implements Infragistics.Win.IUIElementDrawFilter
        Private moOwner As MITAREXMonthCal

        Public Sub New(ByVal oOwner As MITAREXMonthCal)
            moOwner = oOwner
        End Sub

#Region " DrawElement "

        ''' <summary>
        ''' For day cells with a stored CalDay, the first filtered phase fills the cell with its
        ''' BackColor and the second draws the day number centred in its ForeColor. Both return True
        ''' to mark the phase as handled. Other elements fall through and return False.
        ''' </summary>
        Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement

            If drawPhase = CType(8, Infragistics.Win.DrawPhase) Then
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement Then
                    Dim oDayUIElement As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement
                    oDayUIElement = DirectCast(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement)
                    If moOwner.mhshDaysByDate.ContainsKey(oDayUIElement.Date) Then
                        Dim oCalDay As CalDay
                        oCalDay = DirectCast(moOwner.mhshDaysByDate(oDayUIElement.Date), CalDay)

                        Using oBrush As New SolidBrush(oCalDay.BackColor)
                            drawParams.Graphics.FillRectangle(oBrush, drawParams.Element.ClipRect)
                        End Using
                        Return True
                    End If

                End If
            ElseIf drawPhase = CType(2048, Infragistics.Win.DrawPhase) Then
                If TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement Then
                    Dim oDayUIElement As Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement
                    oDayUIElement = DirectCast(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.DayUIElement)
                    If moOwner.mhshDaysByDate.ContainsKey(oDayUIElement.Date) Then
                        Dim oCalDay As CalDay
                        oCalDay = DirectCast(moOwner.mhshDaysByDate(oDayUIElement.Date), CalDay)

                        Dim oSF As StringFormat = StringFormat.GenericDefault
                        oSF.Alignment = StringAlignment.Center
                        Using oBrush As New SolidBrush(oCalDay.ForeColor)
                            drawParams.Graphics.DrawString(oDayUIElement.Text, drawParams.Font, oBrush, drawParams.Element.ClipRect, oSF)
                        End Using
                        oSF.Dispose()
                        Return True
                    End If
                ElseIf TypeOf drawParams.Element Is Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement Then
                    Dim oHeaderEl As Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement
                    oHeaderEl = CType(drawParams.Element, Infragistics.Win.UltraWinSchedule.MonthViewMulti.MonthHeaderAreaUIElement)
                    Dim oTextEl As Infragistics.Win.TextUIElement = CType(oHeaderEl.ChildElements(0), Infragistics.Win.TextUIElement)
                    ' Removes every occurrence of the active year's digits from the caption before
                    ' default drawing, leaving the month name while lblYear shows the year.
                    oTextEl.Text = oTextEl.Text.Replace(moOwner.calMulti.CalendarInfo.ActiveDay.Date.Year.ToString, "")
                End If
            End If


        End Function

#End Region

#Region " GetPhasesToFilter "

        ''' <summary>
        ''' Asks for the same two phases for every element; DrawElement checks the element type
        ''' itself.
        ''' </summary>
        Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
            Return CType(8, Infragistics.Win.DrawPhase) Or CType(2048, Infragistics.Win.DrawPhase)
        End Function

#End Region


    End Class

#End Region

    ''' <summary>
    ''' WhereIs returns only ssNone, ssWhereIsSelectedDateButton, ssYearWhereIsBeginYear and
    ''' ssYearWhereIsDayofWeek.
    ''' </summary>
    Public Enum enWhereIs
        ssNone
        ssWhereIsSelectedDateButton
        ssYearWhereIsBeginYear
        ssYearWhereIsDayofWeek
        ssYearWhereIsSelectedDateButton
        ssYearWhereIsEndYear
    End Enum

End Class
