' Helpers for form controls and strings. MakeFieldRequired marks a control as required or clears
' that mark, and it stores the new fonts in the shared fields fntReqFont1 to fntReqFont3, so each
' call replaces the font held there. QPTrim and RemoveChar clean strings, and the two Parse
' functions copy delimited text into row 1 of a two-dimensional array. ComboFindString selects the
' entry that matches some text, and UOTextMoney range-checks money and number boxes. The methods
' do not call each other, and each one works on controls late-bound through Object by their
' runtime type name.
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.VB6
Imports GalraNo.DataAccess.EPM.MISC
Imports GalraNo.Epm.Utilities
Imports NGDA = GalraNo.DataAccess
Imports NGD = GalraNo.Data

Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject

#Region "Variables"
#End Region
    ''' <summary>
    ''' Picks the styling from the control's type name. Required labels, frames, check boxes and
    ''' buttons turn red and bold, while panels only turn red. Types not listed are left unchanged.
    ''' </summary>
    Private Sub MakeFieldRequired(ByVal acLabels() As Object, ByVal iControlIndex As Short,
                                  ByVal bIsRequired As Boolean)
        Dim sControlType As String = String.Empty

        ' TypeName gives the runtime class name, and upper-casing it lets the Case strings match
        ' whatever casing the name has.
        sControlType = TypeName(acLabels(iControlIndex)).Trim.ToUpper

        If bIsRequired Then '--CNF++
            Select Case sControlType
                Case "LABEL", "NGEPMCLABEL"
                    ' With AutoSize on, the label grows to fit the wider bold text instead of
                    ' clipping it.
                    acLabels(iControlIndex).AutoSize = True
                    acLabels(iControlIndex).ForeColor = Color.Red
                    ' The new Font copies the current family and size but sets its style to Bold
                    ' alone, so any italic or underline is dropped.
                    fntReqFont1 = New Font(CType(acLabels(iControlIndex).Font, Font), FontStyle.Bold)
                    acLabels(iControlIndex).Font = fntReqFont1
                Case "SSFRAME", "FRAME", "CHECKBOX", "FPBTN", "NGEPMCFPBTN",
                     "GROUPBOX", "NGEPMCCHECKBOX", "ULTRAGROUPBOX", "ULTRALABEL"
                    fntReqFont2 = New Font(CType(acLabels(iControlIndex).Font, Font), FontStyle.Bold)
                    acLabels(iControlIndex).ForeColor = Color.Red
                    acLabels(iControlIndex).Font = fntReqFont2
                Case "SSPANEL", "NGEPMCPANEL"
                    acLabels(iControlIndex).ForeColor = Color.Red
            End Select
        Else '--CNF++
            ' Clearing the mark sets the text back to WindowText and Regular, but leaves AutoSize
            ' as it was set.
            Select Case sControlType
                Case "LABEL", "SSFRAME", "FRAME", "CHECKBOX", "FPBTN",
                     "NGEPMCFPBTN", "GROUPBOX", "NGEPMCLABEL", "NGEPMCCHECKBOX", "ULTRAGROUPBOX", "ULTRALABEL"
                    acLabels(iControlIndex).ForeColor = SystemColors.WindowText
                    fntReqFont3 = New Font(CType(acLabels(iControlIndex).Font, Font), FontStyle.Regular)
                    acLabels(iControlIndex).Font = fntReqFont3
                Case "SSPANEL", "NGEPMCPANEL"
                    acLabels(iControlIndex).ForeColor = SystemColors.WindowText
            End Select
        End If '--CNF++
    End Sub

    ''' <summary>
    ''' Cuts the string at the first Chr(0), as found at the end of NUL-padded buffers, then trims
    ''' spaces. For example, "ab " &amp; Chr(0) &amp; "xx" gives "ab". InStr is 1-based, which is
    ''' why Left takes iPos - 1.
    ''' </summary>
    Public Function QPTrim(ByRef sInput As String) As String
        Dim iPos As Short

        If sInput.Length > 0 Then
            iPos = CShort(InStr(1, sInput, Chr(0)))
            If iPos > 0 Then
                QPTrim = Trim(Strings.Left(sInput, iPos - 1))
            Else : QPTrim = Trim(sInput)
            End If
        Else : QPTrim = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Finds the first occurrence of sChar, splices it out, and repeats the search. S1 holds the
    ''' last string checked, which has no match left, and that is what gets returned. For example,
    ''' "1,234,5" with "," gives "12345".
    ''' </summary>
    Public Function RemoveChar(ByRef sInput As String, ByRef sChar As String) As String
        Dim iPos As Int32
        Dim S1 As String
        Dim S2 As String
        iPos = 1
        S1 = String.Empty
        S2 = String.Empty
        S2 = sInput
        While iPos > 0
            S1 = S2
            iPos = InStr(1, S2, sChar)
            If iPos > 0 Then
                S2 = Strings.Mid(S1, 1, iPos - 1) & Strings.Mid(S1, iPos + 1, Len(S1) - iPos)
            End If
        End While
        RemoveChar = S1
    End Function
    ''' <summary>
    ''' Splits sWork and copies the pieces into asArray(1, 1) onward, leaving row 0 and column 0
    ''' untouched. It returns how many were copied, which is the smaller of the piece count and
    ''' UBound(asArray, 2). For example, "a|b|c" into asArray(1, 5) fills columns 1 to 3 and returns
    ''' 3. With an upper bound of 2, only "a" and "b" are copied and it returns 2.
    ''' </summary>
    Public Function ParseToArray(ByRef sWork As String, ByRef sDelim As String, ByRef asArray As String(,)) As _
    Short
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim asSplit() As String
        Dim iUpperMost As Integer
        asSplit = Split(sWork, sDelim)
        iUpperMost =
            CInt(IIf((UBound(asArray, 2) > UBound(asSplit)), UBound(asSplit) + 1, UBound(asArray, 2)))
        For i = 0 To iUpperMost - 1
            asArray(1, i + 1) = asSplit(i)
        Next i
ExitBlock:
        ParseToArray = CShort(iUpperMost)
        asSplit = Nothing
        Exit Function
' The error is reported through MMErrorMsg, and Resume ExitBlock then returns whatever count was
' computed before the failure, which is 0 if Split failed.
ErrorHandler:
        MMErrorMsg(Err, TypeName(Me), "ParseToArray")
        Resume ExitBlock
    End Function
    ''' <summary>
    ''' Works the same way as ParseToArray and still stores the pieces as strings. Because the
    ''' return value is assigned in Finally, a count is returned even after an error.
    ''' </summary>
    Public Function ParseToIntegerArray(ByRef input As String, ByRef delimiter As String,
                                        ByRef output As String(,)) As Integer
        Dim idx As Integer
        Dim upperMost As Integer
        Dim vals() As String

        Try
            vals = Split(input, delimiter)
            upperMost = CInt(IIf((UBound(output, 2) > UBound(vals)), UBound(vals) + 1, UBound(output, 2)))

            For idx = 0 To upperMost - 1
                output(1, idx + 1) = vals(idx)
            Next idx
        Catch ex As Exception
            MMErrorMsg(ex, TypeName(Me), "ParseToIntegerArray")
        Finally
            ParseToIntegerArray = upperMost
            vals = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Selects the first entry whose tab-separated TagVariant column, or whose text, equals sMatch
    ''' ignoring case and surrounding spaces. If nothing matches, the selection is cleared.
    ''' vSearchCol picks the column and defaults to 1.
    ''' </summary>
    Public Sub ComboFindString(ByVal cCtrl As Object, ByVal sMatch As String, Optional ByVal vSearchCol As Object =
                                                                                       Nothing)
        Dim iTotal As Short
        Dim iSearchCol As Short
        Dim i As Short

        ' An empty or null search text returns at once and leaves the current selection as it is.
        If String.IsNullOrEmpty(sMatch) Then
            Exit Sub
        End If

        sMatch = sMatch.Trim().ToUpper()

        If Not IsNothing(vSearchCol) Then
            iSearchCol = CShort(vSearchCol)
        Else
            iSearchCol = 1
        End If

        If TypeOf cCtrl Is ComboBox Then
            With cCtrl
                iTotal = CType(.Items.Count, Short)
                For i = 0 To iTotal - 1
                    ' Entries whose text is "All" are never selected by this search.
                    If (cCtrl.items(i).ToString() <> "All") Then
                        If (StringParse(CStr(.Items(i).TagVariant), vbTab, iSearchCol, iSearchCol).Equals(sMatch)) Then
                            If TypeOf cCtrl Is ListBox AndAlso (.SelectionMode = SelectionMode.MultiSimple OrElse .SelectionMode =
                                SelectionMode.MultiExtended) Then
                                .SetSelected(i, True)
                                Exit For
                            Else
                                .SelectedIndex = i
                                Exit For
                            End If
                        Else
                            If .Items.Item(i).Text.Trim().ToUpper() = sMatch Then
                                If TypeOf cCtrl Is ListBox AndAlso (.SelectionMode = SelectionMode.MultiSimple OrElse .SelectionMode =
                                    SelectionMode.MultiExtended) Then
                                    .SetSelected(i, True)
                                    Exit For
                                Else
                                    .SelectedIndex = i
                                    Exit For
                                End If
                            End If
                        End If
                    End If


                Next i

                ' i reaches iTotal only when the loop ends without Exit For. For example, with 3
                ' items and no match, i is 3 and the selection is cleared.
                If (i = iTotal) Then
                    .SelectedIndex = -1
                End If
            End With
        ElseIf Not cCtrl.GetType().FullName.IndexOf("MITAREXComboEx") < 0 Then
            Dim cb As MITAREXComboEx = DirectCast(cCtrl, MITAREXComboEx)

            With cb
                Dim matchFound As Boolean = False
                Dim ctrlRowValue As String = ""
                Dim idx As Integer

                For idx = 0 To .ListCount - 1
                    ctrlRowValue = StringParse(CStr(.Items(idx).TagVariant), vbTab, iSearchCol, iSearchCol)

                    ' A row matches when the extracted tag column or the Items text equals sMatch
                    ' once trimmed and upper-cased.
                    If (Not String.IsNullOrEmpty(ctrlRowValue) AndAlso ctrlRowValue.Trim().ToUpper() = sMatch) OrElse _
                        (Not .Items(idx).Text Is Nothing AndAlso .Items(idx).Text.Trim.ToUpper() = sMatch) Then
                        If .MultiSelect AndAlso .Items(idx) IsNot Nothing Then
                            .ListItems(idx).Selected = True
                            matchFound = True
                            Exit For
                        Else
                            .SelectedIndex = idx
                            matchFound = True
                            Exit For
                        End If
                    End If

                    ' A second check compares the ListItems text, so a row can also match through
                    ' that collection.
                    If Not .ListItems(idx).Text Is Nothing AndAlso .ListItems(idx).Text.Trim().ToUpper() = sMatch Then
                        If .MultiSelect AndAlso .ListItems(idx) IsNot Nothing Then
                            .ListItems(idx).Selected = True
                            matchFound = True
                            Exit For
                        Else
                            .SelectedIndex = idx
                            matchFound = True
                            Exit For
                        End If
                    End If
                Next idx
                ' The matchFound flag takes the place of the loop-counter test used in the
                ' ComboBox branch.
                If Not matchFound Then
                    cb.ListIndex = -1
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Only acts on the four listed control types. On "LOSTFOCUS", a value outside vMin or vMax is
    ''' reset to 0, and with neither bound given the cap is 1,000,000,000. On "CHANGE", ShowZero is
    ''' switched on. Any other vType does nothing.
    ''' </summary>
    Public Sub UOTextMoney(ByRef cCtrl As Object, Optional ByRef vType As Object = Nothing,
                           Optional ByRef vMin As Object = Nothing, Optional ByRef vMax As Object = Nothing)

        Select Case UCase(TypeName(cCtrl))
            Case "SICREDIT", "SIDBEDIT", "NGEPMCMASKEDCURRENCYBOXEX" _
            , "NGEPMCMASKEDLONGBOXEX"
                Select Case UCase(vType)
                    Case "LOSTFOCUS"
                        If Not IsNothing(vMin) Then
                            ' Empty text is skipped, so CDbl only sees non-empty input. For
                            ' example, with vMax 100 and text "150", Value and Text are both set
                            ' to 0.
                            If Len(cCtrl.Text) > 0 Then
                                If (CDbl(cCtrl.Text) < vMin) Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If

                        If Not IsNothing(vMax) Then
                            If Len(cCtrl.Text) > 0 Then
                                If (CDbl(cCtrl.Text) > vMax) Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If

                        If IsNothing(vMin) And IsNothing(vMax) Then
                            If Len(cCtrl.Text) > 0 Then
                                If (CDbl(cCtrl.Text) > 1000000000) Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If
                    Case "CHANGE"
                        If cCtrl.ShowZero = False Then
                            cCtrl.ShowZero = True
                        End If
                End Select
        End Select
    End Sub

End Class
