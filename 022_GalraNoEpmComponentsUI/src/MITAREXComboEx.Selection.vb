#Region " Imports "

Imports System.Windows.Forms
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlTypes
Imports Infragistics.Win
Imports System.ComponentModel
Imports Infragistics.Shared
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports Infragistics.Win.UltraWinGrid.SortIndicator
Imports GalraNo.Epm.Components.VB6
#End Region

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements ISupportInitialize
#Region " Variables "

#Region " Member Variables "

    '
    '  Variables for the grid portion of the combo
    '

    '-----------------------------------------------------------------------------------
    '   Local variables
    '-----------------------------------------------------------------------------------

#End Region

#Region " Events "

    Public Shadows Event Leave As LeaveEventHandler


#End Region

#End Region

#Region " Control Event Handlers "

    '******************************************************************************
    '*   mcbo_Leave
    '*      Determine if we have left the combobox or we are just leaving the
    '*      invisible text portion of the box.
    '*
    '*      We must be able to handle the user tabbing into the control so
    '*      we can't just test for activecontrol to be equal to mgrid
    '*
    '*   Returns: Nothing
    '*   Parameters:
    '*      eventSender     (Object)
    '*      eventArgs       (EventArgs)
    '******************************************************************************
    Private Sub MITAREXComboEx_Leave(ByVal eventSender As Object,
                                    ByVal eventArgs As EventArgs) Handles mcbo.Leave


        ' Insure that the combo is visible on the active form,
        ' and the dropdown is not visible before we take action
        Dim row As UltraGridRow = Nothing
        Dim sText As String = String.Empty
        Dim arr As String()
        Dim i As Integer

        Dim aryDropDownData As New Collection
        Dim bRemove As Boolean

        ' A disposed control or one with no parent form gets no Leave notification and no text
        ' rebuild.
        If Me.IsDisposed Then Exit Sub

        If Me.ParentForm Is Nothing Then Exit Sub

        If (Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Disposing = False) Then

            ' OnLeave raises the inherited Leave event; the Shadows Leave declared here is a
            ' separate event, so it must be raised explicitly as well.
            OnLeave(eventArgs)
            RaiseEvent Leave(eventSender, eventArgs)

            ' if it is the grande list one then re Create the text, it may have been bumped
            If GrandeItemList AndAlso MultiSelect Then
                ' Empty segments are skipped, so "A;;B;" yields the entries A and B, stored under
                ' the keys "0" and "2".
                arr = Split(mcbo.Text, ";")
                For i = 0 To UBound(arr)
                    If Len(arr(i)) > 0 Then
                        ' The second argument of Collection.Add is a string key, not a position;
                        ' the Collection raises an error if a key is added twice.
                        aryDropDownData.Add(arr(i), i)
                    End If
                Next

                ' Collection items are numbered from 1.
                For i = 1 To aryDropDownData.Count
                    If mcbo.ActiveRow IsNot Nothing Then
                        If Trim(mcbo.ActiveRow.Cells("Text").Text) = Trim(aryDropDownData.Item(i)) _
                            And Not CType((mcbo.ActiveRow.Cells("CheckBox").Value), Boolean) _
                            And bRemove = False Then
                            'Remove the value that the user just unchecked and set bRemove to true so that 
                            'it is not removed twice
                            aryDropDownData.Remove(i)
                            bRemove = True
                            Exit For
                        End If
                    Else

                        ' With no active row, the entries are rebuilt from the checked top-level
                        ' rows that have no child band, keyed "0", "1", and so on.
                        aryDropDownData.Clear()

                        For Each row In mgrid.Rows
                            If row.ChildBands Is Nothing Then
                                If CType(row.Cells("CheckBox").Value, Boolean) Then
                                    aryDropDownData.Add(Trim(row.Cells("Text").Text), (aryDropDownData.Count).ToString())
                                End If
                            End If
                        Next
                        ' row still holds the last row visited by the loop above, so the text is
                        ' cleared only when that last row has no child band.
                        If row.ChildBands Is Nothing Then
                            mcbo.Text = Nothing
                        End If

                    End If
                Next

                'If items aren't in arraydropdowndata then append end of text by looping through
                'each item and previous items
                If aryDropDownData.Count > 0 Then
                    mcbo.Text = Nothing
                    For i = 1 To aryDropDownData.Count
                        If aryDropDownData.Count > 1 And i < aryDropDownData.Count Then
                            mcbo.Text += aryDropDownData.Item(i).ToString + ";"
                        Else
                            mcbo.Text += aryDropDownData.Item(i).ToString
                        End If
                    Next
                Else
                    ' An empty list clears the text only when an active row exists. Otherwise the
                    ' typed text is kept.
                    If aryDropDownData.Count = 0 And mcbo.ActiveRow IsNot Nothing Then
                        mcbo.Text = Nothing
                    End If
                End If

            End If

        End If

    End Sub
    Private Sub MITAREXComboEx_LostFocus(ByVal sender As Object,
                                        ByVal e As EventArgs) Handles Me.LostFocus
        ' Closing the drop-down on focus loss commits the selection.
        ProcessMulti()
    End Sub
    Private Sub ProcessMulti()

        ' Only multi-select, indented or image combos use the drop-down handled here.
        If Not Me.MultiSelect And Not Me.mbIndented And Not mbImage Then Return
        If Not mgrid.Visible Then Return
        Dim customizedComboParentFrmName As Boolean = CustomizeComboParentFrmNameCheck()
        ' The drop-down is hosted either in mfrmPanel or in the top-level mfrmGrid. Both branches
        ' must stay in step.
        If customizedComboParentFrmName Then
            With mfrmPanel
                ' The close time is recorded in ticks of 100 ns.
                mlLastClosed = Now.Ticks
                ResetComboButton()
                .Visible = False
                ' Update form so it can be seen to disappear
                Me.ParentForm.Update()
                ResetComboButton()

                ' mbProcessed means the selection was already applied while the list was open, so
                ' it is not applied a second time on close.
                If Not mbProcessed Then
                    ProcessSelected()
                    ' Multi-select combos raise no Change on close. Only single-select does.
                    If Not mbMultiSelect Then
                        RaiseEvent Change(Me, Nothing)
                    End If
                End If

                If AsCombo.Textbox IsNot Nothing Then
                    AsCombo.Textbox.Focus()
                    Me.Focus()
                End If
            End With
        Else
            With mfrmGrid
                mlLastClosed = Now.Ticks
                ResetComboButton()
                .Visible = False
                ' Update form so it can be seen to disappear
                Me.ParentForm.Update()
                ResetComboButton()

                If Not mbProcessed Then
                    ProcessSelected()
                    If Not mbMultiSelect Then
                        RaiseEvent Change(Me, Nothing)
                    End If
                End If

                If AsCombo.Textbox IsNot Nothing Then
                    AsCombo.Textbox.Focus()
                End If
            End With
        End If

    End Sub

#Region " Cell Process Routines "

    ''' <summary>
    ''' Rebuilds the combo text from every checked row and its first child band, and mirrors the
    ''' active row's state onto mcbo. Rows must have "CheckBox", "Text" and "Key" cells.
    ''' </summary>
    Private Sub ProcessSelected()

        ' change the objects based on the grid portion of the combo
        Dim sCheckText As String = String.Empty
        Dim sCboText As String = String.Empty
        Dim bAllChecked As Boolean

        Dim cell As UltraGridCell
        Dim row As UltraGridRow
        Dim activeRow As UltraGridRow
        Dim childRow As UltraGridRow

        ' Re-entrancy guard: assigning cell values below raises grid events that call back into
        ' this routine.
        If mbProcessing Then Return
        mbProcessing = True
        mbProcessed = True

        Try
            sCheckText = mcbo.Text()        '  Save the current check text
            mcbo.Text = ""

            With mgrid
                cell = .ActiveCell            '  Save the active cell and row so we can
                activeRow = .ActiveRow        '   reset on close
                '   change event has reset those values to the record
                '   rather than the selected combo item

                '---------------------------------------------------------------------
                '  If we have multiselect on, loop through grid to determine selected
                '     rows and display then in the combo and update the currently
                '     displayed record
                '---------------------------------------------------------------------
                If Me.MultiSelect AndAlso .ActiveCell IsNot Nothing AndAlso .ActiveCell.Equals(.ActiveCell.Row.Cells("CheckBox")) Then

                    ' A click on the check box cell is applied here as a toggle.
                    .ActiveCell.Value = Not CType(.ActiveCell.Value, Boolean)

                    ' Checking or unchecking a parent row sets every row in its first child band
                    ' to the same state.
                    If (.ActiveRow IsNot Nothing) AndAlso (.ActiveRow.ChildBands IsNot Nothing) Then
                        For Each row In .ActiveRow.ChildBands(0).Rows
                            row.Cells("CheckBox").Value = CType(.ActiveRow.Cells("CheckBox").Value, Boolean)

                            SelectCboRow(row, True)
                        Next

                        row = Nothing

                    ElseIf (.ActiveRow IsNot Nothing) AndAlso (.ActiveRow.ParentRow IsNot Nothing) Then
                        If CType(.ActiveRow.Cells("CheckBox").Value, Boolean) = False Then
                            .ActiveRow.ParentRow.Cells("CheckBox").Value = False
                        Else
                            bAllChecked = True

                            For Each row In .ActiveRow.ParentRow.ChildBands(0).Rows
                                If CType(row.Cells("CheckBox").Value, Boolean) = False Then
                                    bAllChecked = False
                                    Exit For
                                End If
                            Next

                            row = Nothing

                            .ActiveRow.ParentRow.Cells("CheckBox").Value = bAllChecked
                        End If
                    End If
                End If

                ' Text order is each top-level row followed by its checked children. With
                ' separator ";" and A, B, B1 and B2 checked, the result is "A;B;B1;B2". Nothing is
                ' added unless mbAddSelected is set.
                For Each row In .Rows
                    If Me.CheckList Then
                        If CType(row.Cells("CheckBox").Value, Boolean) = True Then
                            If Me.mbAddSelected Then
                                If sCboText.Length > 0 Then
                                    sCboText &= Me.msSeparator
                                End If
                                sCboText &= row.Cells("Text").Text
                            End If

                            ' Only the top-level row whose Index equals the active row's Index is
                            ' mirrored onto mcbo.
                            If (.ActiveCell IsNot Nothing) AndAlso (row.Index = .ActiveRow.Index) Then
                                SelectCboRow(row, True)
                            End If
                        Else
                            If (.ActiveCell IsNot Nothing) AndAlso (row.Index = .ActiveRow.Index) Then
                                SelectCboRow(row, False)
                            End If
                        End If
                    ElseIf (.ActiveCell IsNot Nothing) AndAlso (row.Index = .ActiveRow.Index) Then
                        SelectCboRow(row, False)
                    End If


                    If row.ChildBands Is Nothing Then
                        Continue For
                    End If
                    For Each childRow In row.ChildBands(0).Rows
                        If Me.CheckList Then
                            If CType(childRow.Cells("CheckBox").Value, Boolean) Then
                                If Me.mbAddSelected Then
                                    If Len(sCboText) > 0 Then
                                        sCboText &= Me.msSeparator
                                    End If
                                    sCboText &= childRow.Cells("Text").Text
                                End If
                            End If

                        End If
                    Next
                    childRow = Nothing

                Next
                row = Nothing
                mcbo.Text = sCboText
                ' Restores the active cell and row saved above.
                .ActiveCell = cell
                .ActiveRow = activeRow

                If .ActiveRow IsNot Nothing Then
                    If Not CheckList Then
                        SelectCboRow(.ActiveRow, True)
                    End If
                End If

                ' Added the code below so that .TextBox1 will have the right text when it is not visible
                mcbo.Value = mcbo.Text

            End With


        Finally
            ' Raise change event if the value has changed
            If mcbo.Text.Equals(sCheckText) = False Then
                RaiseEvent ClickEvent(Me, Nothing)
            End If

            ' Clearing the active cell lets another click on the same cell activate it again and
            ' reach AfterCellActivate.
            mgrid.ActiveCell = Nothing

            mbProcessing = False
        End Try

    End Sub

    ''' <summary>
    ''' Edits the existing ";"-separated text one entry at a time instead of rebuilding it from the
    ''' whole grid. Entries are matched by trimmed text.
    ''' </summary>
    Private Sub ProcessActiveSelected()

        'After Selection Made on Grande Item List, Populate Text Box

        Dim cell As UltraGridCell = Nothing
        Dim activeRow As UltraGridRow = Nothing
        Dim childRow As UltraGridRow = Nothing
        Dim row As UltraGridRow = Nothing

        Dim sCheckText As String = String.Empty
        Dim sCheckLine As String()
        Dim i As Integer
        Dim bAddedCheckText As Boolean
        Dim bAllChecked As Boolean
        Dim tmp As New Microsoft.VisualBasic.Collection()
        Dim bPreventDuplicates As Boolean

        If mbProcessing Then Return
        mbProcessing = True
        mbProcessed = True

        Try

            sCheckText = mcbo.Text() 'Current text box entries

            'insert current text box data into Collection "tmp"
            sCheckLine = Split(sCheckText, ";")
            For i = 0 To UBound(sCheckLine)
                If Len(sCheckLine(i)) > 0 Then
                    tmp.Add(sCheckLine(i), i)
                End If
            Next

            'blank the msk to force only selected data to populate
            mcbo.Text = Nothing

            With mgrid
                cell = .ActiveCell            ' Save the active cell and row so we can
                activeRow = .ActiveRow        ' reset on close
                '   change event has reset those values to the record
                '   rather than the selected combo item

                '---------------------------------------------------------------------
                '  If we have multiselect on, loop through grid to determine selected
                '     rows and display then in the combo and update the currently
                '     displayed record
                '---------------------------------------------------------------------
                If Me.MultiSelect AndAlso .ActiveCell IsNot Nothing AndAlso _
                    .ActiveCell.Equals(.ActiveCell.Row.Cells("CheckBox")) Then

                    .ActiveCell.Value = Not CType(.ActiveCell.Value, Boolean)

                    If (.ActiveRow IsNot Nothing) AndAlso (.ActiveRow.ChildBands IsNot Nothing) Then
                        For Each row In .ActiveRow.ChildBands(0).Rows
                            row.Cells("CheckBox").Value = CType(.ActiveRow.Cells("CheckBox").Value, Boolean)

                            SelectCboRow(row, True)
                        Next

                        row = Nothing

                    ElseIf (.ActiveRow IsNot Nothing) AndAlso _
                        (.ActiveRow.ParentRow IsNot Nothing) Then
                        If CType(.ActiveRow.Cells("CheckBox").Value, Boolean) = False Then
                            .ActiveRow.ParentRow.Cells("CheckBox").Value = False
                        Else
                            bAllChecked = True

                            For Each row In .ActiveRow.ParentRow.ChildBands(0).Rows
                                If CType(row.Cells("CheckBox").Value, Boolean) = False Then
                                    bAllChecked = False
                                    Exit For
                                End If
                            Next

                            row = Nothing

                            .ActiveRow.ParentRow.Cells("CheckBox").Value = bAllChecked
                        End If
                    End If
                End If


                If .ActiveRow IsNot Nothing Then

                    If Me.CheckList AndAlso CType(mgrid.ActiveRow.Cells("CheckBox").Value, Boolean) Then
                        'if grand list and row selected

                        'if add selected text to combo is true and grid displays no child bands
                        If Me.mbAddSelected And (mgrid.ActiveRow.ChildBands Is Nothing) Then

                            'test for duplicates in "tmp" collection
                            For i = 1 To tmp.Count
                                ' Matching is by trimmed text, so " A" and "A" count as the same
                                ' entry.
                                If Trim(tmp(i).ToString) = Trim(mgrid.ActiveRow.Cells("Text").Text) Then
                                    bPreventDuplicates = True
                                End If
                            Next

                            ' if not duplicate, populate msk with current grid selection
                            ' and add unique item to tmp collection
                            If Not bPreventDuplicates Then
                                If mcbo.Text.Length > 0 Then
                                    mcbo.Text += Me.msSeparator
                                End If
                                tmp.Add(mgrid.ActiveRow.Cells("Text").Text)
                            End If
                        End If

                        'Select ActiveRow
                        SelectCboRow(mgrid.ActiveRow, True)

                        'populate mcbo with contents of "tmp"
                        If mgrid.ActiveRow.ChildBands Is Nothing Then
                            For i = 1 To tmp.Count
                                If tmp.Count > 1 And i < tmp.Count Then
                                    mcbo.Text += tmp.Item(i).ToString + ";"
                                Else
                                    mcbo.Text += tmp.Item(i).ToString
                                End If
                                ' Marks the text as already written so the fallback join further
                                ' down does not append the entries again.
                                bAddedCheckText = True
                            Next
                        End If

                    Else

                        'deselect active row
                        SelectCboRow(mgrid.ActiveRow, False)

                        'remove deselected item from "tmp"
                        If mgrid.ActiveRow.ChildBands Is Nothing Then

                            For i = 1 To tmp.Count
                                If Trim(tmp(i).ToString) = Trim(mgrid.ActiveRow.Cells("Text").Text) Then
                                    ' Only the first matching entry is removed.
                                    tmp.Remove(i)
                                    Exit For
                                End If
                            Next

                        End If
                    End If


                    ' For a parent row, each checked child is added once and each unchecked child
                    ' is removed, then the list is rewritten.
                    If mgrid.ActiveRow.ChildBands IsNot Nothing Then

                        'Loop through all child bands
                        For Each childRow In mgrid.ActiveRow.ChildBands(0).Rows

                            If Me.CheckList AndAlso CType(childRow.Cells("CheckBox").Value, Boolean) Then
                                'If row in child band is checked
                                If Me.mbAddSelected Then
                                    'if add selected text to combo is true


                                    'Test for duplicates in "tmp"
                                    For i = 1 To tmp.Count
                                        If Trim(tmp(i).ToString) = Trim(childRow.Cells("Text").Text) Then
                                            bPreventDuplicates = True
                                        End If
                                    Next

                                    'if selected data is not duplicate in "tmp", add selection to tmp
                                    If Not bPreventDuplicates Then
                                        tmp.Add(childRow.Cells("Text").Text)
                                    End If

                                End If

                                'select row
                                SelectCboRow(childRow, True)
                                bPreventDuplicates = False

                            ElseIf Not CType(childRow.Cells("CheckBox").Value, Boolean) Then
                                'if row is not checked, remove from "tmp"

                                For i = 1 To tmp.Count
                                    If Trim(tmp(i).ToString) = Trim(childRow.Cells("Text").Text) Then
                                        tmp.Remove(i)
                                        Exit For
                                    End If
                                Next

                            End If
                        Next

                        If Not childRow Is Nothing Then
                            For i = 1 To tmp.Count
                                If tmp.Count > 1 And i < tmp.Count Then
                                    mcbo.Text += tmp.Item(i).ToString + ";"
                                Else
                                    mcbo.Text += tmp.Item(i).ToString
                                End If
                            Next
                        End If

                        childRow = Nothing
                    ElseIf Not bAddedCheckText Then

                        For i = 1 To tmp.Count
                            If tmp.Count > 1 And i < tmp.Count Then
                                mcbo.Text += tmp.Item(i).ToString + ";"
                            ElseIf tmp.Count = 1 And Len(mcbo.Text) > 0 Then
                                mcbo.Text += ";" + tmp.Item(i).ToString
                            Else
                                mcbo.Text += tmp.Item(i).ToString
                            End If
                        Next

                    End If

                    'Strip out last ";" if necessary
                    If Len(mcbo.Text) > 0 Then
                        ' Removes one trailing ";" left by the joins above.
                        If mcbo.Text.Substring(Len(mcbo.Text) - 1, 1) = ";" Then
                            mcbo.Text = mcbo.Text.Substring(0, Len(mcbo.Text) - 1)
                        End If
                    End If
                Else

                    'If active row is nothing, repopulate mcbo with existing collection "tmp"
                    For i = 1 To tmp.Count
                        If tmp.Count > 1 And i < tmp.Count Then
                            mcbo.Text += tmp.Item(i).ToString + ";"
                        ElseIf tmp.Count = 1 And Len(mcbo.Text) > 0 Then
                            mcbo.Text += ";" + tmp.Item(i).ToString
                        Else
                            mcbo.Text += tmp.Item(i).ToString
                        End If
                    Next

                End If

                .ActiveCell = cell
                .ActiveRow = activeRow
                If mgrid.ActiveRow IsNot Nothing Then
                    If Me.CheckList = False Then
                        SelectCboRow(mgrid.ActiveRow, True)
                    End If
                End If

                ' Added the code below so that TextBox1 will have the right text when it is not visible
                mcbo.Value = mcbo.Text

            End With

        Finally
            ' Raise change event if the value has changed
            If mcbo.Text.Equals(sCheckText) = False Then
                RaiseEvent ClickEvent(Me, Nothing)
            End If

            mgrid.ActiveCell = Nothing

            mbProcessing = False

        End Try

    End Sub

    ''' <summary>
    ''' Copies a grid row's state to the mcbo row with the same Key: its check box in check-list
    ''' mode, otherwise its selection. A key with no mcbo row is ignored.
    ''' </summary>
    Private Sub SelectCboRow(ByVal row As UltraGridRow, ByVal bVal As Boolean)
        Dim key As Integer
        Dim cboRow As UltraGridRow


        ' The Key cell must convert to Integer.
        key = row.Cells("Key").Value

        cboRow = GetRowByKey(key, mcbo.DisplayLayout)

        If cboRow IsNot Nothing Then
            ' mcbo's RowSelected handler runs for this row; the caller's guard is then restored.
            Dim bProcessing As Boolean = mbProcessing
            mbProcessing = False
            If Me.CheckList Then
                cboRow.Cells("CheckBox").Value = bVal
            Else
                cboRow.Selected = bVal
            End If
            mbProcessing = bProcessing
        End If

    End Sub

    Public Sub SetFocus()
        mcbo.Focus()
    End Sub

#End Region


#End Region

#Region " Grid Event Handlers "

#Region " Grid Process Routines "

    ''' <summary>
    ''' Ctrl toggles the active row. Shift selects every row whose Key lies between the anchor row
    ''' and the active row. bSkipProcessing goes straight to the range, which then needs both rows
    ''' set.
    ''' </summary>
    Private Sub DoMultiSelect(Optional ByVal bSkipProcessing As Boolean = False)

        Dim selRow As UltraGridRow
        Dim x As Integer

        Dim iStartKeyThisLoop As Integer
        Dim iFinishKeyThisLoop As Integer

        If Not bSkipProcessing Then

            If My.Computer.Keyboard.CtrlKeyDown Then

                ' Keeps the anchor row in the set before toggling. The anchor may be Nothing, and
                ' the loop below skips it.
                If (mhtSelectedRows.Contains(mrowLastSelectedWithoutShiftKey) = False) Then
                    mhtSelectedRows.Add(mrowLastSelectedWithoutShiftKey)
                End If

                mgrid.ActiveRow.Selected = Not mgrid.ActiveRow.Selected
                If mgrid.ActiveRow.Selected Then
                    mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow 'setting with Ctrl selection as well

                    If (mhtSelectedRows.Contains(mgrid.ActiveRow) = False) Then
                        mhtSelectedRows.Add(mgrid.ActiveRow)
                    End If

                Else
                    If (mhtSelectedRows.Contains(mgrid.ActiveRow)) Then
                        mhtSelectedRows.Remove(mgrid.ActiveRow)
                    End If
                    ' A row deselected with Ctrl stops being the active row. The caller returns
                    ' when ActiveRow is Nothing.
                    mgrid.ActiveRow = Nothing
                    mgrid.ActiveCell = Nothing

                End If

                ' While keys are being processed, only the set is updated and the grid selection
                ' is left as it is.
                If mbProcessingKeys Then Exit Sub 'Just need to track the info, the selection is done with ctrl+up or down

                ' The grid selection is rebuilt from mhtSelectedRows, which is what keeps earlier
                ' Ctrl picks selected.
                mgrid.Selected.Rows.Clear()

                For Each row As UltraGridRow In mhtSelectedRows
                    If row IsNot Nothing Then
                        row.Selected = True 'This will select the row
                    End If
                Next

                Exit Sub
            Else
                If mrowLastSelectedWithoutShiftKey Is Nothing Then
                    If mgrid.ActiveRow Is Nothing Then
                        Exit Sub
                    Else
                        mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
                    End If
                End If
            End If
        End If


        ' The range runs over Key values, not row positions. Keys with no row, or whose Text cell
        ' is disabled, are skipped.
        iStartKeyThisLoop = CType(mrowLastSelectedWithoutShiftKey.Cells("Key").Value, Integer)
        iFinishKeyThisLoop = CType(mgrid.ActiveRow.Cells("Key").Value, Integer)


        ' Outside key processing, a Shift range replaces the previous selection.
        If mbProcessingKeys = False Then
            mgrid.Selected.Rows.Clear()
        End If

        ' Both ends are included in either direction: anchor key 7 and active key 3 select keys 7,
        ' 6, 5, 4 and 3.
        If iStartKeyThisLoop > iFinishKeyThisLoop Then

            For x = iStartKeyThisLoop To iFinishKeyThisLoop Step -1
                selRow = GetRowByKey(x, Nothing)
                'Rows whose text cell is disabled are not selected
                If selRow IsNot Nothing AndAlso selRow.Cells("Text").Activation <> Activation.Disabled Then
                    'Select ALL the rows
                    selRow.Selected = True
                    If mhtSelectedRows.Contains(selRow) = False Then
                        mhtSelectedRows.Add(selRow)
                    End If
                End If
            Next
        Else
            For x = iStartKeyThisLoop To iFinishKeyThisLoop
                selRow = GetRowByKey(x, Nothing)
                'Rows whose text cell is disabled are not selected
                If selRow IsNot Nothing AndAlso selRow.Cells("Text").Activation <> Activation.Disabled Then
                    'Select ALL the rows
                    selRow.Selected = True
                    If mhtSelectedRows.Contains(selRow) = False Then
                        mhtSelectedRows.Add(selRow)
                    End If
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub mgrid_AfterCellActivate(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) Handles mgrid.AfterCellActivate


        ' Ignores activations caused by this control's own processing, including the check box
        ' redirect below.
        If mbProcessing Then Return

        ' Insure that this is not the indent column or the image column
        With mgrid

            If .Visible Then
                If Me.MultiSelect Then
                    If My.Computer.Keyboard.ShiftKeyDown OrElse My.Computer.Keyboard.CtrlKeyDown Then
                        DoMultiSelect(False) 'Ctrl and Shift key presses select differently

                        If mgrid.ActiveRow Is Nothing Then Return
                    Else
                        ' A plain click starts a new selection and becomes the Shift anchor.
                        If mbProcessingKeys = False Then
                            mhtSelectedRows.Clear()
                            mgrid.Selected.Rows.Clear()
                        End If

                        mrowLastSelectedWithoutShiftKey = mgrid.ActiveCell.Row
                    End If
                End If

                mgrid.ActiveRow = mgrid.ActiveCell.Row
            End If


            ' if change has been processed, get outta here
            If mbProcessing Then Return

            ' In multi-select, only a click on the check box cell changes the selection. Other
            ' cells are redirected to the check box.
            If Not Me.MultiSelect OrElse .ActiveCell.Equals(.ActiveCell.Row.Cells("CheckBox")) Then
                ' Stores the active row's Key as the list index.
                miListIndex = mgrid.ActiveRow.Cells("Key").Value
                ' Grande item lists edit the text incrementally. All others rebuild it.
                If Me.GrandeItemList Then
                    ' If change requires unique info to each item, run process here..
                    ProcessActiveSelected()
                Else

                    ProcessSelected()

                End If
            Else
                ' Suppresses the activation that the redirect below would otherwise process.
                mbProcessing = True
                ' If CheckBox, change active cell, test for multiselect
                mgrid.ActiveCell = mgrid.ActiveCell.Row.Cells("CheckBox")
                If mgrid.ActiveCell IsNot Nothing Then
                    ' if multi select, change to the checkbox and run processing
                    If Me.MultiSelect Then
                        Dim iKey As Integer = CType(mgrid.ActiveRow.Cells("Key").Value, Integer)
                        ' Passes the row's integer Key as the first argument of the event.
                        RaiseEvent NGAfterCellActivate(iKey, e)
                    End If

                End If
                mbProcessing = False
            End If

            mgrid.ActiveCell = Nothing

        End With

    End Sub

    Private Sub mgrid_AfterSelectChange(ByVal sender As System.Object,
                                        ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles mgrid.AfterSelectChange
        ' In multi-select, selection changes come from DoMultiSelect and must not rebuild the
        ' text.
        If mbProcessing OrElse Me.MultiSelect Then Return
        ProcessSelected()
    End Sub

    Private Sub mgrid_CellChange(ByVal sender As System.Object,
                                 ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles mgrid.CellChange

        If mbProcessing Then Return
        ProcessSelected()

    End Sub

    Private Sub mgrid_ClickCellButton(ByVal sender As Object,
                                      ByVal e As CellEventArgs) Handles mgrid.ClickCellButton

        ' Runs without the mbProcessing check; ProcessSelected applies its own guard.
        ProcessSelected()

    End Sub

#End Region

End Class
