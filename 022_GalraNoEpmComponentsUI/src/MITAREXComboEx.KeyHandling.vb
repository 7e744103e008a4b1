' Keyboard, mouse and text handling for a combo control that pairs a drop-down combo (mcbo) with a
' separate list grid (mgrid) used for multi-select, checklist and indented lists. Typing in the
' combo either cycles through rows whose text starts with the typed prefix or, in the MRU style,
' is kept as free text, and every accepted edit raises Change. In the grid, arrow keys walk parent
' and child rows, Shift and Ctrl+Shift+Home/End extend a range from the row kept in
' mrowLastSelectedWithoutShiftKey, Space toggles checkboxes, and letters jump to matching rows.
' The flags mbProcessing, mbProcessingKeys, mbMouseDown and mbDoingTextChanged are shared across
' these handlers to suppress re-entry and to tell mouse activation apart from keyboard activation.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Leaving the grid commits the multi-row choice through ProcessMulti.
    ''' </summary>
    Private Sub mgrid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mgrid.LostFocus
        ProcessMulti()
    End Sub
    Private Sub mcbo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcbo.TextChanged

        ' Guards against re-entry, because assigning mcbo.Text below raises this same event again.
        If Me.mbDoingTextChanged Then
            Exit Sub
        End If

        If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
            Try  'Mru is tab delimited div Code ds length of div
                Me.mbDoingTextChanged = True
                ' Tabs are swapped for spaces so typed text cannot contain the tab delimiter; the
                ' flag keeps the nested TextChanged raised by this assignment from running the
                ' rest of the handler.
                Me.mcbo.Text = Me.mcbo.Text.Replace(vbTab, " ")
            Catch
            Finally
                Me.mbDoingTextChanged = False
            End Try
        End If

        ' Mirrors the current text into the label before any clearing below, and again at the end.
        lblNoInput.Text = mcbo.Text

        ' With a row selected, the cached index follows it; otherwise it may be reset to -1, which
        ' later causes the text to be cleared.
        If Not mcbo.SelectedRow Is Nothing Then
            miListIndex = mcbo.SelectedRow.Index
        Else
            '****This fixes the problem where changing fields in a grid and selecting a Drop Down Combo Box field will cause.
            'the Combo Box to automatically select the very first drop down item and change the text of the grid active cell to that item, thus overwriting
            'whatever they were typing.
            If miListIndex Then
                If Not Me.ParentForm Is Nothing Then
                    If Me.ParentForm.Name.Equals("frmAMPerson") _
                    AndAlso (Me.Name.Equals("cboRace") _
                        Or Me.Name.Equals("_cboUDS_5") _
                        Or Me.Name.Equals("cboGenderIdentity") _
                        Or Me.Name.Equals("_cboUDS_15") _
                        Or Me.Name.Equals("cboEthnicity") _
                        Or Me.Name.Equals("_cboUDS_6") _
                        Or Me.Name.Equals("cboNotifications") _
                        Or Me.Name.Equals("cboPatientResponses")) Then

                    ElseIf Me.ParentForm.Name.Equals("TALBETRAGenderDetails") AndAlso Me.Name.Equals("cboGenderIdentity") Then

                    Else

                        miListIndex = -1
                    End If

                End If
            End If

        End If

        ' Multi-select mode and the processing flags stop all of the text normalisation and Change
        ' notification below.
        If mbMultiSelect OrElse mbProcessing OrElse mbProcessed Then Exit Sub

        If ListIndex = 0 And Me.Text.ToLower.Equals("<none>") Then
            mcbo.Text = String.Empty
            mbProcessing = True
            mcbo.ActiveRow = mcbo.Rows.Item(0)
            mbProcessing = False
            mcbo.Text = String.Empty
        Else
            ' In MRU style any free text is accepted: Change is raised, the caret moves to the end
            ' and the final label refresh is skipped.
            If ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
                RaiseEvent Change(Me, New System.EventArgs)
                mcbo.Textbox.SelectionStart = mcbo.Textbox.TextLength
                Exit Sub
            End If
            ' In other styles, text that matches no row (ListIndex -1) is wiped, so only list
            ' values can remain.
            If ListIndex = -1 Then
                mcbo.Text = String.Empty
            End If
        End If

        lblNoInput.Text = mcbo.Text
        RaiseEvent Change(Me, New System.EventArgs)
    End Sub

    Private Sub mcbo_AfterDropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcbo.AfterDropDown
        RaiseEvent DropDown(Me, e)
    End Sub
    Private Sub mgrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles mgrid.InitializeRow

        ' Only checklist rows with a real Key value are checked; null or DBNull keys are skipped
        ' before CInt can fail.
        If CheckList AndAlso Not (e.Row.Cells("Key").Value Is Nothing OrElse TypeOf e.Row.Cells("Key").Value Is DBNull) Then

            Dim oItem As NGComboExItem = ListItems.Item(CInt(e.Row.Cells("Key").Value))

            If Not oItem Is Nothing Then

                ' A disabled item keeps its row visible but locks both its checkbox and its text
                ' cell, so Space and clicks cannot change it.
                If Not oItem.Enabled Then
                    e.Row.Cells("CheckBox").Activation = Activation.NoEdit
                    e.Row.Cells("Text").Activation = Activation.NoEdit
                End If

            End If

        End If

    End Sub

    Private Sub mcbo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mcbo.KeyPress

        ' Any exception in the search below is skipped rather than raised to the caller.
        On Error Resume Next
        If Not ComboStyle = NGComboBoxStyle.MRUDropDownCombo Then
            Dim str As String = String.Empty
            ' str is empty here, so the search start begins at 0.
            Dim intStartIndex As Integer = str.Length
            Dim bFound As Boolean
            Dim row As UltraGridRow

            mbMouseDown = False

            ' Typing is swallowed in multi-select mode, and the final Else also swallows
            ' punctuation, so only letters and digits drive the search.
            If MultiSelect Then
                e.Handled = True
            ElseIf Char.IsLetterOrDigit(e.KeyChar) Then

                If mcbo.Textbox.SelectionStart > 0 Then
                    intStartIndex = mcbo.Textbox.SelectionStart
                End If
                ' The search prefix is the text before the caret plus the typed key. For text
                ' "Apple" with the caret at 2 and key "r", str becomes "Apr".
                str = mcbo.Text.Substring(0, intStartIndex) & e.KeyChar
                e.Handled = True
                bFound = False
                ' If the selected row already starts with the prefix, bFound makes the loop skip
                ' rows up to and including that row. Repeating the same key therefore moves to the
                ' next match instead of staying on the current one. When no later row matches, the
                ' selection does not change.
                If Not AsCombo.SelectedRow Is Nothing Then
                    If (AsCombo.SelectedRow.Cells("Text").Value.ToString.ToLower.IndexOf(str, StringComparison.OrdinalIgnoreCase) = 0) Then
                        bFound = True
                    End If
                End If

                For Each row In mcbo.Rows
                    If bFound Then
                        If row.Equals(AsCombo.SelectedRow) Then
                            bFound = False
                        End If
                    Else
                        ' IndexOf(...) = 0 with OrdinalIgnoreCase means the row text starts with
                        ' str, whatever its case.
                        If (row.Cells("Text").Value.ToString.ToLower.IndexOf(str, StringComparison.OrdinalIgnoreCase) = 0) Then
                            AsCombo.SelectedRow = row
                            ' The typed part stays unselected and the rest of the row text is
                            ' selected, so the next keystroke overwrites the suggested completion.
                            mcbo.Textbox.SelectionStart = str.Length
                            If mcbo.Text.Length >= str.Length Then
                                mcbo.Textbox.SelectionLength = mcbo.Text.Length - str.Length
                            End If
                            Exit For
                        End If
                    End If
                Next
            Else
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub mgrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mgrid.KeyDown

        ' Ctrl+Shift+Home/End move the range anchor to the first or last row and extend the
        ' selection to it. Shift pressed without an anchor records the active row as the anchor.
        If MultiSelect AndAlso Not mgrid.Rows Is Nothing AndAlso mgrid.Rows.Count > 0 Then
            If Not mgrid.ActiveRow Is Nothing AndAlso e.Control AndAlso e.Shift Then
                If e.KeyCode = Keys.Home Then
                    mrowLastSelectedWithoutShiftKey = mgrid.Rows(0)
                    DoMultiSelect(True)
                    e.Handled = True
                    Exit Sub
                ElseIf e.KeyCode = Keys.End Then
                    mrowLastSelectedWithoutShiftKey = mgrid.Rows(mgrid.Rows.Count - 1)
                    DoMultiSelect(True)
                    e.Handled = True
                    Exit Sub
                End If
            ElseIf e.Shift AndAlso mrowLastSelectedWithoutShiftKey Is Nothing Then
                mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
            End If

        End If
        mbMouseDown = False

        ' While the keyboard drives the grid, selected and active rows are drawn highlighted and
        ' hot-tracking is drawn plain. The combo's MouseEnterElement handler applies the reverse
        ' on mcbo.
        mgrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
        mgrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
        mgrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
        mgrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
        mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = BackColor
        mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = ForeColor
        mgrid.Capture = True
        mgrid.Refresh()
        If mgrid.Rows.Count <= 0 Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Space
                Dim row As UltraGridRow

                mbProcessingKeys = True
                If Not mgrid.ActiveRow Is Nothing Then
                    If MultiSelect Then
                        ' Each other selected, editable row takes the inverse of the active row's
                        ' current checkbox value, so a mixed selection ends up uniform.
                        For Each row In mgrid.Selected.Rows
                            If Not row.Equals(mgrid.ActiveRow) AndAlso Not row.Activation = Activation.NoEdit Then
                                'Will be set below.
                                row.Cells("CheckBox").Value = Not CBool(mgrid.ActiveRow.Cells("CheckBox").Value)
                            End If
                        Next
                    End If
                    ' In single-select mode Space toggles the selection of the active row; in both
                    ' modes the checkbox cell becomes the active cell.
                    If Not mgrid.ActiveRow.Activation = Activation.NoEdit Then
                        If Not MultiSelect Then
                            mgrid.ActiveRow.Selected = Not mgrid.ActiveRow.Selected

                        End If
                        mgrid.ActiveCell = mgrid.ActiveRow.Cells("CheckBox")
                    End If

                    RaiseEvent Change(Me, Nothing)
                End If
            Case Keys.Up
                ' mbProcessing stays set after this handler returns; in multi-select mode
                ' mgrid_KeyUp clears it for arrow keys.
                mbProcessing = True
                If e.Alt Then
                    ProcessMulti()
                End If

                With mgrid

                    ' Without Shift, moving replaces the selection; with Shift,
                    ' DoMultiSelect(False) extends it after the move.
                    If Not My.Computer.Keyboard.ShiftKeyDown Then
                        .Selected.Rows.Clear()
                    End If

                    If mgrid.ActiveRow Is Nothing Then
                        .ActiveRow = .Rows(0)
                    Else
                        ' Up goes to the previous sibling, or to that sibling's last child if it
                        ' has children. At the first child it goes up to the parent row, and at
                        ' the first top-level row it stays put.
                        Dim row As UltraGridRow = .ActiveRow.GetSibling(SiblingRow.Previous)
                        If row Is Nothing Then
                            If Not .ActiveRow.ParentRow Is Nothing Then
                                .ActiveRow = .ActiveRow.ParentRow
                            End If
                        Else
                            If row.HasChild Then
                                .ActiveRow = row.GetChild(ChildRow.Last)
                            Else
                                .ActiveRow = row
                            End If
                        End If
                    End If

                    If My.Computer.Keyboard.ShiftKeyDown Then
                        DoMultiSelect(False)
                    End If

                End With
                e.Handled = True
            Case Keys.Down
                mbProcessing = True
                With mgrid

                    If Not My.Computer.Keyboard.ShiftKeyDown Then
                        .Selected.Rows.Clear()
                    End If

                    If .ActiveRow Is Nothing Then
                        .ActiveRow = .Rows(0)
                    Else
                        ' Down goes into a row's first child, then to the next sibling, then to
                        ' the parent's next sibling. Past the last row nothing changes.
                        If .ActiveRow.HasChild Then
                            .ActiveRow = .ActiveRow.GetChild(ChildRow.First)
                        Else
                            Dim row As UltraGridRow = .ActiveRow.GetSibling(SiblingRow.Next)
                            If row Is Nothing Then
                                If Not .ActiveRow.ParentRow Is Nothing Then
                                    row = .ActiveRow.ParentRow.GetSibling(SiblingRow.Next)
                                    If Not row Is Nothing Then
                                        .ActiveRow = row
                                    End If
                                End If
                            Else
                                .ActiveRow = row
                            End If
                        End If
                    End If

                    If My.Computer.Keyboard.ShiftKeyDown Then
                        DoMultiSelect(False)
                    End If
                End With
                e.Handled = True
            ' Horizontal keys and Tab are consumed so they do not move between cells in the
            ' drop-down grid.
            Case Keys.Right, Keys.Left, Keys.Tab
                'Tab support
                mbProcessing = True
                e.Handled = True
            Case Else
                If (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9) OrElse (e.KeyCode >= Keys.A AndAlso e.KeyCode <= Keys.Z) Then
                    'Changes for Dashboard Filter Selection
                    If e.KeyCode = keys.M And e.Modifiers = keys.Control Then
                        If mbCalledFromTasking = True Then
                            MITAREXComboEx_KeyDown(sender, e)
                        End If
                    ElseIf Indented AndAlso mbAutoKeySearch Then
                        With mgrid
                            .Selected.Rows.Clear()

                            Dim tmp As Boolean
                            tmp = False
                            If Not .ActiveRow Is Nothing Then
                                If Not .ActiveRow.ParentRow Is Nothing Then
                                    ' When more siblings follow the active child, the search
                                    ' resumes after it and then scans later parents. For each
                                    ' parent it checks the parent's children first and then the
                                    ' parent's own text, so the active row's own parent is also a
                                    ' candidate.
                                    If .ActiveRow.Index + 1 < .ActiveRow.ParentRow.ChildBands(0).Rows.Count Then
                                        Dim i As Integer
                                        For i = .ActiveRow.ParentRow.Index To mgrid.Rows.Count - 1
                                            Dim z As Integer
                                            For z = If(i = .ActiveRow.ParentRow.Index, .ActiveRow.Index + 1, 0) To mgrid.Rows(i).ChildBands(0).Rows.Count - 1
                                                If mgrid.Rows(i).ChildBands(0).Rows(z).Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                    .ActiveRow = mgrid.Rows(i).ChildBands(0).Rows(z)
                                                    tmp = True
                                                    Exit For
                                                End If
                                            Next
                                            If tmp Then
                                                Exit For
                                            End If
                                            If .Rows(i).Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                tmp = True
                                                .ActiveRow = .Rows(i)
                                                Exit For
                                            End If

                                        Next
                                    Else 'If last child of active row, Go to next parent, and check each child
                                        ' When the active row is the last child, the search starts
                                        ' at the next parent, again checking children before the
                                        ' parent row.
                                        If .ActiveRow.ParentRow.Index + 1 <= mgrid.Rows.Count - 1 Then
                                            Dim i As Integer
                                            For i = .ActiveRow.ParentRow.Index + 1 To mgrid.Rows.Count - 1
                                                If Not IsNothing(.Rows(i).ChildBands) Then 'If has children, check each child.
                                                    Dim row As UltraGridRow
                                                    For Each row In .Rows(i).ChildBands(0).Rows
                                                        If row.Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                            .ActiveRow = row
                                                            tmp = True
                                                            Exit For
                                                        End If
                                                    Next
                                                    If tmp Then
                                                        Exit For
                                                    End If
                                                End If
                                                If .Rows(i).Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                    .ActiveRow = .Rows(i)
                                                    tmp = True
                                                    Exit For
                                                End If

                                            Next

                                        End If
                                    End If
                                Else 'If top level
                                    ' For a top-level active row, the search scans the following
                                    ' top-level rows, each with its children first.
                                    If .ActiveRow.Index + 1 <= mgrid.Rows.Count - 1 Then
                                        Dim i As Integer
                                        For i = .ActiveRow.Index + 1 To mgrid.Rows.Count - 1
                                            If Not IsNothing(.Rows(i).ChildBands) Then
                                                Dim row As UltraGridRow
                                                For Each row In .Rows(i).ChildBands(0).Rows
                                                    If row.Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                        .ActiveRow = row
                                                        tmp = True
                                                        Exit For
                                                    End If
                                                Next
                                                If tmp Then
                                                    Exit For
                                                End If
                                            End If
                                            If .Rows(i).Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                .ActiveRow = .Rows(i)
                                                tmp = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' If nothing matched after the active row, the search wraps and scans
                            ' the whole list from the top in the same children-then-parent order.
                            If Not tmp Then  'Do a normal search.
                                Dim row1 As UltraGridRow
                                For Each row1 In .Rows
                                    If Not IsNothing(row1.ChildBands) Then
                                        Dim row As UltraGridRow
                                        For Each row In row1.ChildBands(0).Rows
                                            If row.Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                                .ActiveRow = row
                                                tmp = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If tmp = True Then
                                        Exit For
                                    End If
                                    If row1.Cells("Text").Text Like Chr(e.KeyCode) & "*" Then
                                        .ActiveRow = row1
                                        Exit For
                                    End If

                                Next

                            End If
                        End With


                    End If
                    e.Handled = True

                End If
        End Select

        ' This is skipped by the early exits above, but those exits happen before the flag is set.
        mbProcessingKeys = False

    End Sub
    Private Sub tmrDropDown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDropDown.Tick

        ' Disabling first makes the timer fire once per arm, so the drop-down opens a single time.
        tmrDropDown.Enabled = False
        mbProcessing = True

        ResetComboButton()

        ' CustomizeComboParentFrmNameCheck chooses which of the two drop-down routines runs.
        If CustomizeComboParentFrmNameCheck() Then
            DoDropDownTypeTwo()
        Else
            DoDropDown()
        End If

        ' Pending messages are processed while mbProcessing is still True, so handlers fired by
        ' opening the drop-down see the processing flag.
        System.Windows.Forms.Application.DoEvents()
        mbProcessing = False

    End Sub

    ''' <summary>
    ''' Enables type-to-jump in both grid paths: the indented search in KeyDown and the single-band
    ''' search in KeyUp.
    ''' </summary>
    Public Property AutoKeySearch() As Boolean
        Get
            Return mbAutoKeySearch
        End Get
        Set(ByVal Value As Boolean)
            mbAutoKeySearch = Value
        End Set
    End Property


    Private Sub mgrid_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mgrid.KeyUp
        Dim i As Integer
        Dim start As Integer = 0
        With mgrid
            If .Rows.Count > 0 Then
                ' Applies only to single-band lists, comparing the key with the first character of
                ' each row's text column without regard to case.
                If mbAutoKeySearch And mgrid.DisplayLayout.Bands.Count <= 1 Then
                    If Not .ActiveRow Is Nothing Then start = .ActiveRow.Index

                    If (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) _
                        Or (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) Then
                        ' The scan runs from the row after the active one to the end, then wraps
                        ' from 0 to start+1. Example with rows Apple, Banana, Avocado and Apple
                        ' active: pressing A gives Avocado (2); pressing A again finds no later
                        ' row, so it wraps to Apple (0).
                        For i = start + 1 To .Rows.Count - 1
                            If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(i).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                                .Selected.Rows.Clear()
                                .ActiveRow = .Rows(i)
                                e.Handled = True
                                Exit Sub
                            End If
                        Next

                        For i = 0 To start + 1
                            ' The wrap bound start+1 can reach past the last row, which this check
                            ' stops.
                            If i >= .Rows.Count Then Exit For
                            If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(i).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                                .Selected.Rows.Clear()
                                .ActiveRow = .Rows(i)
                                e.Handled = True
                                Exit Sub
                            End If
                        Next
                    End If
                End If
                ' In multi-select mode, arrow key releases clear the mbProcessing set in KeyDown,
                ' and a Space release runs the mouse-up logic with no event args.
                If mbMultiSelect Then
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.Down, Keys.Right, Keys.Left
                            mbProcessing = False
                    End Select
                    If e.KeyCode = Keys.Space Then
                        mgrid_MouseUp(Me, Nothing)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub mcbo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mcbo.MouseDown
        ' Marks the next row activation as mouse-driven; the key handlers clear it.
        mbMouseDown = True
    End Sub
    Private Sub mgrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mgrid.AfterRowActivate
        If mgrid.Visible Then
            ' For indented or image lists that are not checklists, a non-Shift activation sets the
            ' range anchor. A mouse activation commits through ProcessMulti, while a keyboard
            ' activation moves the combo to the row with the same Key.
            If (mbIndented Or mbImage) And Not CheckList Then
                If Not My.Computer.Keyboard.ShiftKeyDown Then
                    mrowLastSelectedWithoutShiftKey = mgrid.ActiveRow
                End If
                If mbMouseDown Then
                    ProcessMulti()
                Else

                    Dim intKey As Integer = CInt(mgrid.ActiveRow.Cells("Key").Value)
                    Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = GetRowByKey(CStr(intKey), mcbo.DisplayLayout)
                    If Not row Is Nothing Then
                        row.Activate()
                    End If

                End If
            End If
            ' In multi-select mode each activation is reported with the row's integer Key.
            If Not mgrid.ActiveRow Is Nothing AndAlso MultiSelect Then
                Dim intKey As Integer = CInt(mgrid.ActiveRow.Cells("Key").Value)
                RaiseEvent NGAfterRowActivate(intKey, e)
            End If
        End If

    End Sub
    Private Sub mcbo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mcbo.MouseMove

        ' The first mouse move after mbKeyDownForMouseMove is set is ignored. After that, while
        ' hot-tracking is not yet highlighted, setting Capture on and straight off leaves the
        ' combo without mouse capture.
        If Not MultiSelect Then
            If mbKeyDownForMouseMove Then
                mbKeyDownForMouseMove = False
            Else
                If mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor.Equals(System.Drawing.SystemColors.Highlight) Then
                Else
                    mcbo.Capture = True
                    mcbo.Capture = False
                End If
            End If
        End If

    End Sub
    Private Sub mcbo_MouseEnterElement(ByVal sender As System.Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles mcbo.MouseEnterElement
        ' Over the combo, hover gives the highlight and selected and active rows are drawn plain,
        ' so the row under the mouse is the one that stands out.
        If Not MultiSelect Then
            mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
            mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = ForeColor
            mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
            mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = ForeColor
            mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor = SystemColors.Highlight
            mcbo.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText
        End If

    End Sub

End Class
