' Builds time-slot and numeric-filter lists for late-bound combo controls, applies form-matched
' colors to a spread control, and turns dates into YYYYWW week codes. CreateTimeCombo empties its
' combo, asks CalculateTimeSlots for (label, HHMM) pairs and adds one entry per pair.
' GetWeekofYear first picks a start-of-year reference date and a fallback week number, then
' branches on the period index i; index 4 instead turns a YYYYWW value back into a week-start
' date. NGLoadNumericFilters builds its whole list before ComboFindString selects the default.
Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic


Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject

    Public Sub CreateTimeCombo(ByRef ctrCombo As Object, ByRef iIncrement As Short)
        Dim colTimeSlots As New List(Of Tuple(Of String, String))
        Dim iCtr As Object

        ' Clearing first means repeated calls replace the list instead of appending duplicates.
        ctrCombo.Clear()

        colTimeSlots = CalculateTimeSlots(iIncrement)

        For Each iCtr In colTimeSlots
            ' The display label goes in the third argument and the HHMM value in the ninth, so
            ' callers can read the key separately from the text.
            ctrCombo.ListItems.Add(, , iCtr.Item1, , , , , , iCtr.Item2)
        Next
    End Sub

    Public Function CalculateTimeSlots(ByVal iIncrement As Short) As List(Of Tuple(Of String, String))


        ' *******************************************************
        '  Function Name CalculateTimeSlots
        '
        ' *******************************************************

        Dim colTimeSlots As New List(Of Tuple(Of String, String))
        Dim iCtr As Short
        Dim iSlots As Short
        Dim dCurrentTime As String
        Dim sFormat As String
        Dim slabel As String

        ' Slot count is 1440 minutes divided by the increment, less one because the loop starts at
        ' 0; for an increment of 30, 48 - 1 = 47 gives slots 0 to 47, which is 48 entries. An
        ' increment of 0 makes the division infinite and CShort throws an overflow.
        iSlots = CShort(1440 / iIncrement - 1)

        For iCtr = 0 To iSlots
            ' Each slot is its offset in minutes from midnight; slot 3 at a 30-minute increment is
            ' 90 minutes, or 1:30 AM. The Date result is stored as a string.
            dCurrentTime = VB.DateAdd(VB.DateInterval.Minute, iCtr * iIncrement, CDate("12:00 AM"))
            slabel = VB6Helper.Format(dCurrentTime, "HH:MM A/P", VB6Helper.FormatTypes.FullDate)
            ' Dropping a leading zero turns a label such as "09:30" into "9:30".
            If VB.Left(slabel, 1) = "0" Then
                slabel = VB.Right(slabel, Len(slabel) - 1)
            End If
            ' The second tuple value is a compact HHMM form of the same time, e.g. "0130" for 1:30
            ' AM.
            sFormat = VB6Helper.Format(dCurrentTime, "HHMM", VB6Helper.FormatTypes.FullDate)
            colTimeSlots.Add(System.Tuple.Create(Of String, String)(slabel, sFormat))
        Next
        Return colTimeSlots
    End Function

    Public Function GetWeekofYear(ByVal i As Short, ByVal dateIn As String) As String

        ' *******************************************************
        ' Function : GetWeekofYear 
        ' Purpose  : Returns starting YYYYWW for the selected period.
        ' Inputs:   i = index of first week for selected month
        '           not used for yesrtdate in iReptype=4
        '           dateIn = MM/DD/YYYY for selected month and day
        ' Returns:  YYYYWW for selected month.
        ' *******************************************************
        Dim strYear As String
        Dim strNextYear As String
        Dim strMonth As String
        Dim strNextMonth As String
        Dim strPreviousYear As String
        Dim strDate As String
        Dim iWkDay As Integer
        Dim stmpWeek As String
        Dim strStartingYYYYWW As String

        GetWeekofYear = ""

        strYear = System.String.Empty
        strNextYear = System.String.Empty
        strMonth = System.String.Empty
        strNextMonth = System.String.Empty
        stmpWeek = System.String.Empty
        strPreviousYear = System.String.Empty
        iWkDay = 0
        strStartingYYYYWW = System.String.Empty
        strDate = System.String.Empty

        ' An empty date cannot be parsed, so the error marker "-1" is returned at once.
        If dateIn = System.String.Empty Then
            Return "-1"
        End If
        ' For index 4, dateIn is a YYYYWW value rather than a date, so only its first four
        ' characters are read and strMonth stays empty.
        If i <> 4 Then
            dateIn = VB6Helper.Format(dateIn, "mm/dd/yyyy", VB6Helper.FormatTypes.FullDate)
            strYear = VB.Trim(VB6Helper.Format(dateIn, "yyyy", VB6Helper.FormatTypes.FullDate))

            strMonth = VB.Trim(VB6Helper.Format(dateIn, "mm", VB6Helper.FormatTypes.FullDate))
            ' Val and Str lose the leading zero, so "03" becomes "4"; CDate still accepts
            ' "4/01/2023".
            strNextMonth = VB.Trim(Str(Val(strMonth) + 1))
        Else
            strYear = VB.Left(dateIn, 4)
        End If

        strNextYear = VB.Trim(Str(Val(strYear) + 1))
        strPreviousYear = VB.Trim(Str(Val(strYear) - 1))
        ' Weekday returns 1 for Sunday, so a year whose Jan 1 is a Sunday is measured from Dec 31
        ' of the year before; every DateDiff and DateAdd below counts from strDate.
        If VB.Weekday("01/01/" & strYear) = 1 Then
            strDate = "12/31/" & strPreviousYear
        Else
            strDate = "01/01/" & strYear
        End If

        'Get the weekday for the first week of year(1-52)
        If strMonth = "12" Then
            ' Weekday values run from 1 for Sunday to 7 for Saturday. December checks Dec 1 of the
            ' year, and every other month checks Jan 1 of the previous year.
            iWkDay = VB.Weekday("12/01/" & strYear)
        Else
            iWkDay = VB.Weekday("01/01/" & VB.Trim(CStr(Val(strYear) - 1)))
        End If

        'Check to see if starting date of 01 is in the week before
        If strMonth = "01" And iWkDay = 5 Then
            'Month of JAN and the first week of year starts monday 
            'then starting week of 01
            stmpWeek = "01"
        Else
            ' The fallback week is "52" for Sunday through Thursday (1 to 5) and "53" for Friday
            ' (6); Saturday gives "53" only when the year divides by 4. It is used only in the
            ' January branches of cases 1 and 3 and the December branch of case 2.
            If iWkDay < 6 Then
                'The week day is less than Fri.
                stmpWeek = "52"
            ElseIf iWkDay = 6 Then
                stmpWeek = "53"
            Else
                'The weekday is greater than Friday
                If Val(strYear) Mod 4 = 0 Then
                    'A leap year
                    stmpWeek = "53"
                Else
                    stmpWeek = "52"
                End If
            End If
        End If
        Select Case i

            Case 1
                'Get the week from YeardDate
                If strMonth <> "01" Then
                    ' DateDiff by WeekOfYear with Sunday counts the Sundays after strDate up to
                    ' the first of the month, plus one. For March 2023: strDate 12/31/2022,
                    ' Sundays Jan 1 through Feb 26 give 9, so the result is "202310".
                    stmpWeek = DateDiff(
                       DateInterval.WeekOfYear, CDate(strDate), CDate(strMonth & "/" & "01/" & strYear), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1
                    ' Single-digit weeks get a zero pad so the result is always six characters,
                    ' e.g. 9 becomes "09".
                    If Len(stmpWeek) < 2 Then
                        stmpWeek = "0" & stmpWeek
                    End If

                    Return strYear & stmpWeek
                Else

                    'The selted month = 01Jan. of given year
                    If stmpWeek = "01" Then
                        Return strYear & stmpWeek
                    Else
                        Return VB.Trim(Str(Val(strYear) - 1)) & stmpWeek
                    End If
                End If
            Case 2
                'Get the week from QTD  
                If strMonth <> "12" Then
                    ' Counts weeks up to the first of the following month; December has no
                    ' following month in this year and returns the fallback week.
                    stmpWeek = DateDiff(
                  DateInterval.WeekOfYear, CDate(strDate), CDate(strNextMonth & "/" & "01/" & strYear), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1
                    If Len(stmpWeek) < 2 Then
                        stmpWeek = "0" & stmpWeek
                    End If

                    Return strYear & stmpWeek
                Else
                    Return strYear & stmpWeek
                End If

            Case 3
                'Get the week from MTD
                If strMonth <> "01" Then
                    ' Counts weeks up to dateIn itself rather than the first of the month.
                    stmpWeek = DateDiff(
                    DateInterval.WeekOfYear, CDate(strDate), CDate(dateIn), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1
                    If Len(stmpWeek) < 2 Then
                        stmpWeek = "0" & stmpWeek
                    End If

                    Return strYear & stmpWeek
                Else
                    If stmpWeek = "01" Then
                        stmpWeek = DateDiff(
                        DateInterval.WeekOfYear, CDate(strDate), CDate(dateIn), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1
                        If Len(stmpWeek) < 2 Then
                            stmpWeek = "0" & stmpWeek
                        End If

                        Return strYear & stmpWeek
                    Else
                        ' Zero Sundays crossed means dateIn still falls in the previous year's
                        ' last week, so that year is paired with the fallback 52 or 53.
                        If DateDiff(
                    DateInterval.WeekOfYear, CDate(strDate), CDate(dateIn), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) = 0 Then
                            strStartingYYYYWW = VB.Trim(Str(Val(strYear) - 1)) & CInt(stmpWeek)
                            Return strStartingYYYYWW
                        Else
                            stmpWeek = DateDiff(
                           DateInterval.WeekOfYear, CDate(strDate), CDate(dateIn), FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) + 1
                            If Len(stmpWeek) < 2 Then
                                stmpWeek = "0" & stmpWeek
                            End If

                            Return strYear & stmpWeek
                        End If
                    End If
                End If

            Case 4
                'Get the week from YesterdayDate
                'YYYYWW starting
                'get the date from YYYYMMDD
                Dim datecalculated As Date
                Dim numdayofweek As Integer
                ' Moves forward from strDate by the week number minus one; for "202310" that is 9
                ' weeks after 12/31/2022, a Saturday, which lands on Saturday 3/4/2023.
                datecalculated = DateAdd(DateInterval.WeekOfYear, CDbl(VB.Right(dateIn, 2)) - 1, CDate(strDate))
                ' DatePart with Sunday as day 1, minus one, is the number of days back to Sunday:
                ' 6 for that Saturday.
                numdayofweek = DatePart(DateInterval.Weekday, CDate(VB6Helper.Format(datecalculated, "mm/dd/yyyy", VB6Helper.FormatTypes.FullDate)), FirstDayOfWeek.Sunday) - 1
                ' Returns a mm/dd/yyyy date, not a YYYYWW code. In the example it is the Sunday
                ' 2/26/2023.
                Return (VB6Helper.Format(VB.DateAdd(DateInterval.Day, (-numdayofweek), CDate(VB6Helper.Format(datecalculated, "mm/dd/yyyy", VB6Helper.FormatTypes.FullDate))), "mm/dd/yyyy", VB6Helper.FormatTypes.FullDate))

        End Select
        ' Any index outside 1 to 4 falls through to "-1".
        Return "-1"
    End Function

    Public Sub MMInitializeSpread(ByRef frmForm As Object, ByRef ctrSpread As Object)

        'setting the backcolor to the background color of the form.
        With ctrSpread
            ' Shadow and gray-area colors copy the form background while the cells themselves are
            ' set to white.
            .ShadowColor = frmForm.BackColor
            .ShadowDark = frmForm.BackColor
            .GrayAreaBackColor = frmForm.BackColor
            .BackColor = System.Drawing.Color.White
            .BackColorStyle = 1 'Solid
            .CursorType = 0
            .CursorStyle = 2
            .SelectBlockOptions = 0
            .FontBold = False
        End With

    End Sub
    Public Sub NGLoadNumericFilters(ByRef cboNumeric As Object, ByRef iDefault As Short)

        ' *******************************************************
        '  Function Name:LoadNumericFilters
        '
        '  Purpose   Load numeric filters 
        '  Inputs:        cboNumeric -combo name to load filters onto
        '
        '  Outputs:       cboNumeric holds listing of all filters available
        ' *******************************************************


        With cboNumeric
            'First, empty this combobox
            .Clear()
            'Make the control visible to the user
            .Visible = True
            'Put the list in alphabetical order
            .Sorted = True

        End With
        cboNumeric.ListItems.Add(,, "<none>",,,,,,, CStr(0) & vbTab & String.Empty)
        cboNumeric.ListItems.Add(,, "Greater Than or Equal To",,,,,,, CStr(1) & vbTab & " >= ")
        cboNumeric.ListItems.Add(,, "Greater Than",,,,,,, CStr(2) & vbTab & " > ")
        cboNumeric.ListItems.Add(,, "Less Than or Equal To",,,,,,, CStr(3) & vbTab & " <= ")
        cboNumeric.ListItems.Add(,, "Less Than",,,,,,, CStr(4) & vbTab & " < ")
        cboNumeric.ListItems.Add(,, "Equal To",,,,,,, CStr(5) & vbTab & " = ")
        cboNumeric.ListItems.Add(,, "Not Equal To",,,,,,, CStr(6) & vbTab & " <> ")
        ' Between stores the word itself instead of a symbol operator, since it needs two values.
        cboNumeric.ListItems.Add(,, "Between",,,,,,, CStr(7) & vbTab & "Between")
        ' Index 0 is selected before the search, so the combo has a selection even before
        ' ComboFindString looks for the default code.
        cboNumeric.ListIndex = 0

        ComboFindString(cboNumeric, CStr(iDefault), 1)


    End Sub
End Class
