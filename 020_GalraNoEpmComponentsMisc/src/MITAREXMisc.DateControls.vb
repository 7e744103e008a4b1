' Turns a numeric period code into a start and end date string for a pair of date controls. Most
' cases call MMGetFormattedDate with one of the class's base dates (today, the month or year
' start, week anchors, the quarter end, fiscal year bounds), an interval code and an offset, so
' one helper builds every range. The quarter cases also read miReportFirstQtr to shift their
' quarter offsets. The end date returns through the ByRef sEndDate, while the start date reaches
' the caller only by being written into the passed control's Text.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.DataAccess.EPM.MISC
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.VB6
Imports System.Data.SqlClient
Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject
    Implements System.IDisposable


    ''' <summary>
    ''' txtStart is late-bound, so any object with a writable Text property can be passed; sEndDate
    ''' is an output and stays untouched for code 18.
    ''' </summary>
    Public Sub MMLoadDateControls(ByRef sIndex As String, ByRef txtStart As Object, ByRef sEndDate As String, ByRef bUseBothDates As Boolean)
        ' sTempDate is used only by code 31.
        Dim sDate, sTempDate As String
        sDate = String.Empty
        sTempDate = String.Empty
        ' Cases are not in numeric order, and codes 20 and 26, like any code outside 1 to 34, have
        ' no case of their own and fall to Case Else.
        Select Case sIndex
            '*** Study Date
            Case 1
                ' Start and end are the same day, so the range covers only today.
                sDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                sEndDate = sDate
            '*** Seeding Date
            Case 17
                ' A fixed earliest date as the start gives an open range ending today.
                sDate = VB6Helper.Format("01/01/1900", "mm/dd/yyyy", VB6Helper.FormatTypes.DateTimeFormat)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
            '*** Efficacy Screening Window
            Case 5
                sDate = MMGetFormattedDate(mmCurBeginMonth, "", 0, False, True)
                ' Start and end use the same month base and differ only in the fourth argument.
                sEndDate = MMGetFormattedDate(mmCurBeginMonth, "", 0, True, True)
                '*** Efficacy Screening Period
            Case 6
                sDate = MMGetFormattedDate(mmCurBeginYear, "", 0, False, True)
                sEndDate = MMGetFormattedDate(mmCurEndYear, "", 0, False, True)
                '*** Screening Window Values
            Case 2
                sDate = MMGetFormattedDate(mmCurBeginMonth, "", 0, False, True)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                '*** Screening Values
            Case 7
                sDate = MMGetFormattedDate(mmCurBeginYear, "", 0, False, True)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                '*** Scr Prev Year
            Case 8
                ' Both bounds use the month base shifted by -1 with interval "m"; only the fourth
                ' argument differs.
                sDate = MMGetFormattedDate(mmCurBeginMonth, "m", -1, False, True)
                sEndDate = MMGetFormattedDate(mmCurBeginMonth, "m", -1, True, True)
                '*** Scr Current Year
            Case 9
                ' Both year bounds are shifted back by one with interval "yyyy".
                sDate = MMGetFormattedDate(mmCurBeginYear, "yyyy", -1, False, True)
                sEndDate = MMGetFormattedDate(mmCurEndYear, "yyyy", -1, False, True)
                '*** Scr Within 30 Days
            Case 10
                ' Codes 10 to 12 differ only in the day offset (30, 60 or 90 back), each ending
                ' today.
                sDate = MMGetFormattedDate(mmTodaysDate, "d", -30, False, True)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                '*** Scr Within 60 Days
            Case 11
                sDate = MMGetFormattedDate(mmTodaysDate, "d", -60, False, True)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                '*** Scr Within 90 Days
            Case 12
                sDate = MMGetFormattedDate(mmTodaysDate, "d", -90, False, True)
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                '*** Current Week
            Case 3
                sDate = MMGetFormattedDate(mmTodaysDate, "w", 0, False, True)
                ' The end is six days after the parsed start, so a start on day 4 of a month ends
                ' on day 10; codes 4 and 23 use the same rule.
                sEndDate = VB6Helper.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 6, CDate(sDate)), "mm/dd/yyyy", VB6Helper.FormatTypes.DateTimeFormat)
                '*** Scr Present Week
            Case 4
                sDate = MMGetFormattedDate(mmLastWeek, "w", 0, False, True)
                sEndDate = VB6Helper.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 6, CDate(sDate)), "mm/dd/yyyy", VB6Helper.FormatTypes.DateTimeFormat)
                '*** Current Quarter
            Case 13
                ' With miReportFirstQtr 2, code 13 uses quarter offsets 2 and 3 and each later
                ' code adds one, so code 14 uses 3 and 4; at 0 or below, this start passes Nothing
                ' with offset 0.
                sDate = MMGetFormattedDate(mmCurBeginYear, IIf(miReportFirstQtr > 0, "q", Nothing), IIf(miReportFirstQtr > 0, miReportFirstQtr + 0, 0), False, True)
                '*** Date End
                sEndDate = MMGetFormattedDate(mmQuarterEnd, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 1, 1), False, True)
                '*** Value Quarter1
            Case 14
                ' These IIf calls equal miReportFirstQtr plus n whenever miReportFirstQtr is zero
                ' or more; only a negative value falls back to plain n.
                sDate = MMGetFormattedDate(mmCurBeginYear, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 1, 1), False, True)
                sEndDate = MMGetFormattedDate(mmQuarterEnd, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 2, 2), False, True)
                '*** Value Quarter2
            Case 15
                sDate = MMGetFormattedDate(mmCurBeginYear, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 2, 2), False, True)
                sEndDate = MMGetFormattedDate(mmQuarterEnd, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 3, 3), False, True)
                '*** Value Quarter3
            Case 16
                sDate = MMGetFormattedDate(mmCurBeginYear, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 3, 3), False, True)
                sEndDate = MMGetFormattedDate(mmQuarterEnd, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 4, 4), False, True)
                '*** Value Quarter4
            Case 19 '*** Value Yesterday
                ' Codes 19 and 21 are single-day ranges, one day back and one day ahead of today.
                sEndDate = MMGetFormattedDate(mmTodaysDate, "d", -1, False, True)
                sDate = sEndDate
            Case 21
                sEndDate = MMGetFormattedDate(mmTodaysDate, "d", 1, False, True)
                sDate = sEndDate
                '*** Real Time
            Case 22 '*** Start Registry Day
                ' Same month base as code 5, shifted one month forward.
                sDate = MMGetFormattedDate(mmCurBeginMonth, "m", 1, False, True)
                sEndDate = MMGetFormattedDate(mmCurBeginMonth, "m", 1, True, True)
            Case 23 '*** Scr Last Week
                sDate = MMGetFormattedDate(mmNextWeek, "w", 0, False, True)
                sEndDate = VB6Helper.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 6, CDate(sDate)), "mm/dd/yyyy", VB6Helper.FormatTypes.DateTimeFormat)
                '*** Scr Last Month Valid
            Case 24 '*** All Days
                ' Single-day range on mmNextWeekDay; code 29 does the same with mmLastWeekDay.
                sEndDate = MMGetFormattedDate(mmNextWeekDay, "", 0, False, True)
                sDate = sEndDate
                '*** Scr Current Month Valid
            Case 25
                sDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)
                ' Unlike the other month ranges, the start here is today, while the end comes from
                ' the month base with the fourth argument set.
                sEndDate = MMGetFormattedDate(mmCurBeginMonth, "", 0, True, True)
                '*** Subscreening Values
            Case 27
                ' The start goes back two years (three in code 28) while the end goes back only
                ' one.
                sDate = MMGetFormattedDate(mmCurBeginYear, "yyyy", -2, False, True)
                sEndDate = MMGetFormattedDate(mmCurEndYear, "yyyy", -1, False, True)
                '*** Subscreening Values
            Case 28
                sDate = MMGetFormattedDate(mmCurBeginYear, "yyyy", -3, False, True)
                sEndDate = MMGetFormattedDate(mmCurEndYear, "yyyy", -1, False, True)
            Case 29
                sEndDate = MMGetFormattedDate(mmLastWeekDay, vbNullString, 0, False, True)
                sDate = sEndDate
                '*****************************************************************************
            Case 30
                sDate = MMGetFormattedDate(mmFiscalBeginYear, "yyyy", 0, False, True)
                sEndDate = MMGetFormattedDate(mmFiscalEndYear, "yyyy", 0, False, True)
            Case 31
                ' Only values 0 to 3 assign sTempDate, so miReportFirstQtr must be in that range
                ' before the CDate below.
                Select Case miReportFirstQtr
                    Case 0
                        sTempDate = MMGetFormattedDate(mmCurBeginYear, "", 0, False, True)
                    Case 1
                        sTempDate = MMGetFormattedDate(mmCurBeginYear, "q", 1, False, True)
                    Case 2
                        sTempDate = MMGetFormattedDate(mmCurBeginYear, "q", 2, False, True)
                    Case 3
                        sTempDate = MMGetFormattedDate(mmCurBeginYear, "q", 3, False, True)
                End Select
                ' A quarter start later than the current moment is moved back one year so the
                ' range never begins in the future; the check uses Date.Now with its time of day,
                ' not mmTodaysDate.
                If CDate(sTempDate) > Date.Now Then sTempDate = VB6Helper.Format(DateAdd(DateInterval.Year, -1, (CDate(sTempDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.DateTimeFormat)
                sDate = sTempDate
                sEndDate = MMGetFormattedDate(mmTodaysDate, "", 0, False, True)

            Case 32
                ' Fiscal bounds shifted back one year; codes 33 and 34 move only the start further
                ' back, by two and three years.
                sDate = MMGetFormattedDate(mmFiscalBeginYear, "yyyy", -1, False, True)
                sEndDate = MMGetFormattedDate(mmFiscalEndYear, "yyyy", -1, False, True)
            Case 33
                sDate = MMGetFormattedDate(mmFiscalBeginYear, "yyyy", -2, False, True)
                sEndDate = MMGetFormattedDate(mmFiscalEndYear, "yyyy", -1, False, True)
            Case 34
                sDate = MMGetFormattedDate(mmFiscalBeginYear, "yyyy", -3, False, True)
                sEndDate = MMGetFormattedDate(mmFiscalEndYear, "yyyy", -1, False, True)
            Case 18
                ' Leaves sEndDate and the control exactly as they were.
                Exit Sub
            Case Else
                ' Unknown codes clear both dates, and the control is cleared too when
                ' bUseBothDates is set.
                sDate = String.Empty
                sEndDate = String.Empty
        End Select
        ' The start date leaves the method only here; without bUseBothDates it is discarded and
        ' only sEndDate reaches the caller.
        If bUseBothDates Then txtStart.Text = sDate
    End Sub
End Class
