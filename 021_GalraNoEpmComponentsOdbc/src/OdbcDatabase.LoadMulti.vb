' Fills a list, combo, tree or spread control with rows read through DBLoadArray, and picks the
' fill logic from the control's upper-cased type name. Option Strict Off is what allows calls such
' as ListItems, AddItem and MAXROWS on a plain Object. The rows land in CollData, with the column
' and row counts, and every branch reads them from there. Fields on cTrans steer the branches:
' KeyColumn, Special, BlankCol, ColNames, ColWidths and FormatCol.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Utilities

Partial Public Class OdbcDatabase
	Implements IDatabase


       ''' <summary>
       ''' Returns 0 at once for an unsupported control. Otherwise it returns DBLoadArray's result,
       ''' and the control is changed only when that result is -1.
       ''' </summary>
       Public Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short Implements IDatabase.DBLoadMulti
           ' Load recordset into spread.
           '**********************************************************
           ' Desc: Load array into spread.
           '
           '
           Dim lRow As Integer
           Dim iCol As Short
           Dim rc As Short
           Dim lTextHeight As Short
           Dim typ As New VB6Helper.FixedLengthString(256)

           Dim sSQLBuffer As String = String.Empty
           Dim sInsertText As String = String.Empty
           Dim sInsert As String = String.Empty
           Dim iIndex As Short
           Dim lParent As Integer
           Dim nRnum As Short
           Dim nCnum As Short
           Dim bInsert As Boolean
           Dim bCustomListBox As Boolean
           ' Passed to DBLoadArray and then read as CollData(column, row), with both indexes
           ' starting at 1.
           Dim CollData(1, 1) As String
           Dim iCtrl As String

           iCtrl = UCase(TypeName(oCtrl))

           ' Wrapping both the name and the list in commas makes the search match whole names
           ' only, so "SPREAD" alone gives 0 instead of matching inside "VASPREAD".
           Select Case InStr(1, ",AXSSCOMBOBOXEX,SSCOMBOBOXEX,VASPREAD,NGEPMCSPREAD,LISTBOX,SFTTREE,NGEPMCLISTBOX,NGEPMCCOMBOEX,", "," & iCtrl & ",")
               Case 0
                   DBLoadMulti = 0
               Case Else

                   cTrans.DBSys = 0 ' flag so GetArray doesn't format data

                   rc = DBLoadArray(cTrans, CollData, iNumCols, lNumRows, Nothing)

                   ' Not on a Short is bitwise, so this holds only when rc is -1 (True). Any other
                   ' code, including 0, leaves the control untouched but is still returned.
                   If (Not rc) = 0 Then

                       Select Case iCtrl

                               ' Handle ComboBox
                           Case "AXSSCOMBOBOXEX", "SSCOMBOBOXEX", "NGEPMCCOMBOEX"

                               ' With KeyColumn 0 the combo is rebuilt from the rows. Any other
                               ' value keeps the existing items and only selects those whose key
                               ' matches.
                               If cTrans.KeyColumn = 0 Then

                                   oCtrl.Clear()
                                   If cTrans.FormatCol(0) <> TransTypeFormat.mmFormatNoDeselect Then
                                       DBAddComboDeselect(oCtrl)
                                   End If


                                   oCtrl.BulkUpdate = True

                                   ' Column 1 becomes the item text and columns 2 onward are
                                   ' tab-joined into the tag. For example, row
                                   ' ("10","Red","Large") adds text "10" with the tag Red, a tab,
                                   ' Large.
                                   For lRow = 1 To lNumRows
                                       For iCol = 2 To iNumCols
                                           If iCol > 2 Then
                                               sInsert = sInsert + ChrW(9) + Trim(CollData(iCol, lRow))
                                           Else
                                               sInsert = Trim(CollData(iCol, lRow))
                                           End If
                                       Next iCol
                                       oCtrl.ListItems.Add(, , Trim(CollData(1, lRow)), , , , , , sInsert)
                                   Next lRow

                                   oCtrl.BulkUpdate = False

                               Else


                                   oCtrl.BulkUpdate = True


                                   For lRow = 1 To lNumRows
                                       For iIndex = 0 To oCtrl.ListItems.Count - 1

                                           ' Each item's tag is split on tabs, and field number
                                           ' KeyColumn is compared with column 1 of the row. Every
                                           ' row is checked against every item, so several items
                                           ' can end up selected.
                                           If CollData(1, lRow) = String_parse(oCtrl.ListItems.Item(iIndex).TagVariant, ChrW(9), cTrans.KeyColumn, cTrans.KeyColumn) Then
                                               'Have to get the ITEM from the SSToolBar to Force
                                               'The selected property.
                                               oCtrl.ListItems.Item(iIndex).Selected = True
                                           End If


                                       Next


                                   Next lRow


                                   oCtrl.BulkUpdate = False

                               End If


                               ' Handle Listbox
                           Case "LISTBOX", "NGEPMCLISTBOX"
                               bCustomListBox = iCtrl.Equals("NGEPMCLISTBOX")

                               ' Integer division by 10000 gives the leading group of Special. A
                               ' Special of 15000 gives 1, which inserts the rows after the
                               ' current ListIndex. A Special of 0 or 25000 clears the list and
                               ' appends.
                               If cTrans.Special \ 10000 <> 1 Then
                                   oCtrl.Clear()
                                   bInsert = False
                               Else
                                   nRnum = oCtrl.ListIndex
                                   bInsert = True
                               End If
                               ' Columns is only ever widened, so a list that already shows more
                               ' columns keeps them.
                               If oCtrl.Columns < iNumCols Then
                                   oCtrl.Columns = iNumCols
                               End If


                               oCtrl.BulkUpdate = True


                               For lRow = 1 To lNumRows
                                   For iCol = 1 To iNumCols
                                       sInsertText = Trim(CollData(iCol, lRow))
                                       'replace tabs with spaces - QA found ADTs adding tabs to output.
                                       sInsertText = Replace(sInsertText, vbTab, " ")

                                       ' BlankCol puts an empty field before that column's value.
                                       ' With row ("A","B","C") and BlankCol 2, the buffer goes
                                       ' "A", then "A" plus a tab, then adds a tab and "B", then a
                                       ' tab and "C". With BlankCol 1 the buffer restarts empty,
                                       ' so the row begins with an empty field.
                                       If iCol = cTrans.BlankCol Then
                                           If iCol = 1 Then sSQLBuffer = String.Empty Else sSQLBuffer = sSQLBuffer + ChrW(9) + String.Empty
                                       End If
                                       If iCol >= 2 Or iCol = cTrans.BlankCol Then
                                           sSQLBuffer = sSQLBuffer + ChrW(9) + Trim(sInsertText)
                                       Else
                                           sSQLBuffer = Trim(sInsertText)
                                       End If
                                   Next iCol
                                   ' In insert mode, row lRow goes to position nRnum + lRow. With
                                   ' ListIndex 4, the rows fill positions 5, 6 and so on, below
                                   ' the selected item.
                                   If bInsert Then
                                       If (bCustomListBox AndAlso oCtrl.multiband) Then
                                           oCtrl.AddtreeItem(sSQLBuffer, nRnum + lRow, 1)
                                       Else
                                           oCtrl.AddItem(sSQLBuffer, nRnum + lRow)
                                       End If
                                   Else
                                       If (bCustomListBox AndAlso oCtrl.multiband) Then
                                           oCtrl.AddTreeItem(sSQLBuffer, 0, 0)
                                       Else
                                           oCtrl.AddItem(sSQLBuffer)
                                       End If
                                   End If

                               Next lRow


                               oCtrl.BulkUpdate = False


                               ' Only an appending, non-empty load moves the selection to the
                               ' first item; an insert leaves the current selection alone.
                               If lNumRows > 0 And Not bInsert Then

                                   oCtrl.ListIndex = 0


                               End If
                               ' Handle SSTree
                           Case "SFTTREE"


                               If cTrans.Special \ 10000 <> 1 Then
                                   oCtrl.Clear()
                                   bInsert = False
                               Else
                                   nRnum = oCtrl.ListIndex
                                   bInsert = True
                               End If


                               For lRow = 1 To lNumRows
                                   ' nCnum is reset for each row and becomes 1 once BlankCol is
                                   ' reached, which shifts that column and every later one one
                                   ' cell to the right.
                                   nCnum = 0
                                   For iCol = 1 To iNumCols
                                       If iCol = cTrans.BlankCol Then
                                           nCnum = 1
                                           If iCol = 1 Then  ' For col one special, add blank.
                                               lParent = oCtrl.AddItem(String.Empty)
                                           Else ' For other col, offset by previous, add blank
                                               oCtrl.List(lParent, iCol - 1).Text = String.Empty
                                           End If
                                       End If


                                       sInsertText = Trim(CollData(iCol, lRow))

                                       ' The first unshifted column creates the row's item. When
                                       ' BlankCol is 1, the blank item added above is the parent
                                       ' instead, and column 1's text goes into cell 1.
                                       If iCol + nCnum = 1 Then
                                           If bInsert Then
                                               lParent = oCtrl.InsertItem(nRnum + lRow, sInsertText)
                                           Else
                                               lParent = oCtrl.AddItem(sInsertText)
                                           End If
                                       Else
                                           ' Data column iCol is written to cell iCol - 1 of the
                                           ' row's item, plus one after BlankCol. For example,
                                           ' with BlankCol 2, column 3 lands in cell 3.
                                           oCtrl.List(lParent, iCol - 1 + nCnum).Text = sInsertText
                                       End If
                                   Next iCol
                               Next lRow

                               If lNumRows > 0 And Not bInsert Then

                                   oCtrl.Selected(0) = True


                               End If


                               ' Handle Spreads (regular and hierarchical)
                           Case "VASPREAD", "NGEPMCSPREAD"

                               With oCtrl

                                   ' Painting is switched off while every cell is written and
                                   ' switched back on at the end.
                                   .ReDraw = False

                                   .MAXCOLS = iNumCols
                                   .MAXROWS = lNumRows


                                   ' Row 0 is used as the header row, and the nth comma-separated
                                   ' name in ColNames titles column n. Col and Row choose the cell
                                   ' that Text writes to.
                                   If cTrans.ColNames <> String.Empty Then
                                       typ.Value = String.Empty
                                       .Row = 0
                                       For iCol = 1 To iNumCols
                                           typ.Value = String_parse(cTrans.ColNames, ",", iCol, iCol)

                                           .Col = iCol
                                           .Text = RTrim(typ.Value)
                                       Next iCol
                                   End If

                                   If cTrans.ColWidths <> String.Empty Then
                                       typ.Value = String.Empty
                                       lTextHeight = 0
                                       nCnum = 0
                                       For iCol = 1 To iNumCols
                                           typ.Value = String_parse(cTrans.ColWidths, ",", iCol, iCol)
                                           .Col = iCol
                                           ' Each width goes through Val, so a non-numeric entry
                                           ' becomes a width of 0.
                                           .ColWidth(iCol) = Val(RTrim(typ.Value))

                                           If .ColWidth(iCol) > 0 Then
                                               nCnum = nCnum + 1
                                           End If

                                           lTextHeight = lTextHeight + Val(RTrim(typ.Value))
                                       Next iCol
                                   End If

                                   For iCol = 1 To iNumCols

                                       .Col = iCol

                                       ' Columns flagged mmFormatColorCell show no text. Their
                                       ' value is assigned to BackColor instead, and late binding
                                       ' converts the string.
                                       If cTrans.FormatCol(iCol) = TransTypeFormat.mmFormatColorCell Then
                                           For lRow = 1 To lNumRows
                                               .Row = lRow
                                               .Text = String.Empty
                                               .BackColor = RTrim(CollData(iCol, lRow))
                                           Next lRow
                                       Else
                                           For lRow = 1 To lNumRows
                                               .Row = lRow
                                               .Text = RTrim(CollData(iCol, lRow))
                                           Next lRow
                                       End If
                                   Next iCol

                                   .ReDraw = True

                               End With
                       End Select

                   End If

                   ' Also reached when the control was left unfilled, so the caller always gets
                   ' DBLoadArray's code.
                   DBLoadMulti = rc

           End Select

       End Function
End Class
