' Handles keyboard, focus, selection and drop-down behaviour for a combo control built around the
' grid-based combo mcbo and a separate grid mgrid. Single-select lists use mcbo's own drop-down.
' Multi-select, indented and image lists cancel it in BeforeDropDown and show mgrid through
' ProcessMulti, either in a borderless owned Form (DoDropDown) or in a Panel on the parent form
' (DoDropDownTypeTwo). The shared flags mbProcessing and mbMouseDown let RowSelected ignore row
' changes that the key handlers make, and mshtPrevSelIndex carries the selection from
' BeforeDropDown to AfterCloseUp. CustomizeComboParentFrmNameCheck decides whether RowSelected
' closes the Panel or the Form.
Option Strict Off
Imports EPMLibraryVB6

Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Forwards focus to the inner textbox so that focusing the user control puts the caret in the
    ''' edit area.
    ''' </summary>
    Private Sub MITAREXComboEx_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
        Me.GotFocus
        If Not AsCombo.Textbox Is Nothing Then AsCombo.Textbox.Focus()
    End Sub

    Private Sub MITAREXComboEx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mcbo.KeyDown
        ' Raising the events with mbProcessing set makes RowSelected ignore keyboard row changes
        ' that subscribers cause, unless a mouse press is pending.
        mbProcessing = True
        RaiseEvent KeyDownEvent(Me, e)
        RaiseEvent KeyPressEvent(Me, e)
        mbProcessing = False
    End Sub

#Region " Class Variables "

#End Region

#Region " Events "

    Public Event NGAfterCellActivate As NGAfterCellActivateEventHandler

#End Region

    ''' <summary>
    ''' Restores the highlight colours that BeforeDropDown replaced, releases mouse capture taken in
    ''' mcbo_KeyDown and raises CloseUp.
    ''' </summary>
    Private Sub mcbo_AfterCloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.AfterCloseUp
        lblNoInput.BackColor = System.Drawing.SystemColors.Highlight
        lblNoInput.ForeColor = System.Drawing.SystemColors.HighlightText
        mcbo.Capture = False

        RaiseEvent CloseUp(Me, Nothing)
        If Not mcbo.SelectedRow Is Nothing Then
            ' Raises SelectedIndexClick only when the row selected on close is the one recorded in
            ' BeforeDropDown. For example, index 3 before opening and 3 after closing means the
            ' user picked the same item again.
            If mshtPrevSelIndex = Int(mcbo.SelectedRow.Index) Then
                RaiseEvent SelectedIndexClick(Me, e)
            End If
        End If
    End Sub

    Private Sub mcbo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mcbo.KeyDown
        ' Marking Delete handled keeps it from clearing or editing the combo.
        If e.KeyValue = Keys.Delete Then
            e.Handled = True
        End If
        ' Restyling happens only while the selected-row back colour differs from Highlight, so
        ' after the first key it is skipped. Hot-track rows get the control's own colours, so
        ' hovering never looks like a selection.
        If Not MultiSelect Then
            If Not mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor.Equals(SystemColors.Highlight) Then
                mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
                mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
                mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
                mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
                mcbo.DisplayLayout.Override.HotTrackRowAppearance.BackColor = BackColor
                mcbo.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = ForeColor
                mcbo.Capture = True
                mcbo.Refresh()
            End If
        End If

        ' MRU-style combos skip all of the navigation handling below, including letter and digit
        ' swallowing.
        If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo Then
            mbMouseDown = False
            If (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up) AndAlso e.Alt Then
                ' Alt+Up closes an open list. Alt+Down does nothing here.
                If (mcbo.IsDroppedDown = True And e.KeyCode = Keys.Up) Then
                    Me.mcbo.ToggleDropdown()
                End If
            ElseIf (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up) Then
                ' This branch covers only a plain checklist multi-select whose custom grid is not
                ' showing.
                If Not mbIndented AndAlso Not mbImage AndAlso MultiSelect AndAlso CheckList AndAlso Not mgrid.Visible Then

                    If mcbo.Rows.Count > 0 Then
                        If mcbo.SelectedRow Is Nothing Then
                            ' certain lookups like in NGP  maintenance need the ability to 
                            'hit the up or down arrow and initiate the combo.
                            ' but for Unified functionality We throw the combo one and let our customization do the work 

                            'Get the Parent Form and check if it suites our custom form criteria.
                            If ((Me.ParentForm IsNot Nothing) AndAlso ((Me.ParentForm.Name.Equals("frmAMPerson") AndAlso
                                                                           (Me.Name.Equals("cboGenderIdentity") Or
                                                                            Me.Name.Equals("_cboUDS_15") Or
                                                                            Me.Name.Equals("cboRace") Or
                                                                            Me.Name.Equals("_cboUDS_5") Or
                                                                            Me.Name.Equals("cboEthnicity") Or
                                                                            Me.Name.Equals("_cboUDS_6") Or
                                                                            Me.Name.Equals("cboPatientResponses"))) _
                                                                       Or
                                                                       (Me.ParentForm.Name.Equals("TALBETRAGenderDetails") AndAlso
                                                                        Me.Name.Equals("cboGenderIdentity")))) _
                                                                   Or (Me.ParentForm IsNot Nothing AndAlso (Me.ParentForm.Name.Equals("NGAltPayerCarveOutCriteria") AndAlso
                                                                   (Me.Name.Equals("cboRenderingProvider") Or
                                                                    Me.Name.Equals("cboValidLocations")))) Then
                                ' Opens mcbo's list on the first arrow key for the listed
                                ' parent-form and control-name pairs, before any row is selected.
                                If mcbo.IsDroppedDown = False Then
                                    Me.mcbo.ToggleDropdown()
                                End If
                            End If

                            ' Row 0 is activated for every combo except the two on
                            ' NGAltPayerCarveOutCriteria, which only open the list.
                            If Me.ParentForm Is Nothing OrElse Not (Me.ParentForm.Name.Equals("NGAltPayerCarveOutCriteria") AndAlso
                                                                   (Me.Name.Equals("cboRenderingProvider") Or
                                                                    Me.Name.Equals("cboValidLocations"))) Then
                                mcbo.Rows(0).Activate()
                            End If

                            ' Consuming the arrow keeps it from moving past the row just
                            ' activated.
                            e.Handled = True
                        Else
                            If ((Me.ParentForm IsNot Nothing) AndAlso ((Me.ParentForm.Name.Equals("frmAMPerson") AndAlso
                                                                           (Me.Name.Equals("cboGenderIdentity") Or
                                                                            Me.Name.Equals("_cboUDS_15") Or
                                                                            Me.Name.Equals("cboRace") Or
                                                                            Me.Name.Equals("_cboUDS_5") Or
                                                                            Me.Name.Equals("cboEthnicity") Or
                                                                            Me.Name.Equals("_cboUDS_6") Or
                                                                            Me.Name.Equals("cboPatientResponses"))) _
                                                                       Or
                                                                       (Me.ParentForm.Name.Equals("TALBETRAGenderDetails") AndAlso
                                                                        Me.Name.Equals("cboGenderIdentity")))) _
                                                                   Or (Me.ParentForm IsNot Nothing AndAlso (Me.ParentForm.Name.Equals("NGAltPayerCarveOutCriteria") AndAlso
                                                                   (Me.Name.Equals("cboRenderingProvider") Or
                                                                    Me.Name.Equals("cboValidLocations")))) Then
                                If mcbo.IsDroppedDown = False Then
                                    Me.mcbo.ToggleDropdown()
                                End If
                            End If
                        End If
                    Else
                        ' With no rows there is nothing to activate, so the arrow only opens the
                        ' list.
                        If mcbo.IsDroppedDown = False Then
                            Me.mcbo.ToggleDropdown()
                        End If
                    End If
                ElseIf mcbo.Rows.Count > 0 AndAlso mcbo.SelectedRow Is Nothing Then
                    If mcbo.Rows(0).Cells(2).Text.ToLower().Equals("<none>") Then
                        If mcbo.Rows.Count > 1 Then
                            If e.KeyCode = Keys.Down Then
                                ' On Down, mbProcessing suppresses the RowSelected that this
                                ' activation triggers. On Up, RowSelected runs normally.
                                mbProcessing = True
                            End If
                            mcbo.Rows(0).Activate()
                            mbProcessing = False
                        End If
                    Else
                        mcbo.Rows(0).Activate()
                        e.Handled = True
                    End If
                End If
            ElseIf MultiSelect Then
                ' For multi-select, Tab on a closed list is the only key let through. Exit Sub
                ' also skips the letter and digit swallowing below.
                If mcbo.IsDroppedDown = False AndAlso e.KeyCode = Keys.Tab Then
                    Exit Sub
                Else
                    e.Handled = True
                End If
            End If
            ' Records that the last interaction was a key and which row was active, for use by
            ' handlers that are not in this file.
            mbKeyDownForMouseMove = True
            With mcbo
                If Not .ActiveRow Is Nothing Then miCboKeyDownIndex = .ActiveRow.Index
                ' Digits and letters are swallowed so typing cannot search or edit the text.
                If (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) Or ((e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z)) Then
                    e.Handled = True
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Converts a row selection into miListIndex and, for single-select, closes whichever custom
    ''' drop-down is open and raises Change and ClickEvent. Returns at once while mbLoading is set.
    ''' </summary>
    Private Sub mcbo_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles mcbo.RowSelected
        Dim lTwipIndex As Integer
        If mbLoading Then Exit Sub

        If Not e.Row Is Nothing Then
            lTwipIndex = e.Row.Cells("Key").Value
            ' Sorted lists store the grid position. Unsorted lists store the row's "Key" cell,
            ' taken from mgrid's active row when one exists, otherwise from the selected row.
            If Sorted Then
                miListIndex = e.Row.Index
            Else
                If mgrid.ActiveRow Is Nothing Then
                    miListIndex = e.Row.Cells("Key").Value
                Else
                    miListIndex = mgrid.ActiveRow.Cells("Key").Value
                End If
            End If
        End If
        ' Keyboard-driven selections made while mbProcessing is set are ignored. A pending mouse
        ' press overrides the guard.
        If mbMouseDown = False Then
            If mbProcessing = True Then
                Exit Sub
            End If
        End If
        mbProcessing = True

        If Not mbMultiSelect Then
            ' Parent forms in the list use the Panel from DoDropDownTypeTwo. All other forms use
            ' the Form from DoDropDown, so only that container is hidden.
            If CustomizeComboParentFrmNameCheck() Then
                If Not mbIndented AndAlso Not mbImage AndAlso Not mfrmPanel Is Nothing AndAlso mfrmPanel.Visible Then
                    mfrmPanel.Visible = False
                    ResetComboButton()
                    If Not AsCombo.Textbox Is Nothing Then AsCombo.Textbox.Focus()
                    RaiseEvent Change(Me, New System.EventArgs())
                End If
            Else
                If Not mbIndented AndAlso Not mbImage AndAlso Not mfrmGrid Is Nothing AndAlso mfrmGrid.Visible Then
                    mfrmGrid.Visible = False
                    ResetComboButton()
                    If Not AsCombo.Textbox Is Nothing Then AsCombo.Textbox.Focus()
                    RaiseEvent Change(Me, New System.EventArgs())
                End If
            End If
            ' A mouse selection also collapses mcbo's own list and clears the press flag, so the
            ' next keyboard change is guarded again.
            If mbMouseDown Then
                If AsCombo.IsDroppedDown Then AsCombo.ToggleDropdown()
                mbMouseDown = False
            End If
            RaiseEvent ClickEvent(Me, New System.EventArgs())
        End If
        mbProcessing = False
    End Sub
    ''' <summary>
    ''' Returns True only when the parent form's Name exactly matches, case-sensitively, one of the
    ''' listed names. Returns False when there is no parent form or no name matches, because a VB
    ''' function that falls through returns its default.
    ''' </summary>
    Private Function CustomizeComboParentFrmNameCheck() As Boolean
        Dim i As Int32 = 0
        Dim _frmList() As String = {"frmAMPerson", "frmPersonLookupNew", "ApptList", "EncounterLookup", "NGSupportRoleInfo",
                                    "ApptDtl"}
        If Me.ParentForm Is Nothing Then
            Return False
        Else
            For i = 0 To _frmList.Length - 1
                If _frmList(i).Equals(Me.ParentForm.Name) Then
                    Return True
                End If
            Next
        End If
    End Function

    Private Sub mcbo_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mcbo.BeforeDropDown
        ' Records the current selection so that AfterCloseUp can tell whether the same item was
        ' chosen again.
        If Not mcbo.SelectedRow Is Nothing Then
            mshtPrevSelIndex = mcbo.SelectedRow.Index
        End If
        ' Columns are auto-sized to the visible rows before CalcOptimalColumnWidth measures them.
        mcbo.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

        Dim bChange As Boolean
        ' Keeps mbProcessed's value from before the reset two lines down, so the GrandeItemList
        ' path can restore it after ProcessMulti.
        bChange = mbProcessed

        lblNoInput.BackColor = AsCombo.Appearance.BackColor
        lblNoInput.ForeColor = AsCombo.Appearance.ForeColor


        mbProcessed = False
        ' Gives the creation filter the screen X of this control's position within its parent.
        moCreationFilter.CurrLeft = Me.Parent.PointToScreen(Me.Location).X
        If MultiSelect Or mbIndented Or mbImage Then
            If mgrid.Visible = False Then
                ' Ticks are 100 ns, so 1,000,000 ticks is 0.1 s. If at least that long has passed
                ' since the time stored in mlLastClosed, opening is deferred to tmrDropDown and
                ' mcbo's list is cancelled. A reopen within 0.1 s instead falls through to
                ' ProcessMulti.
                If Now.Ticks - mlLastClosed >= 1000000 Then
                    tmrDropDown.Enabled = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' For GrandeItemList, mbProcessed is forced True only for the duration of ProcessMulti
            ' and then put back.
            If GrandeItemList Then
                mbProcessed = True
                Call ProcessMulti()
                mbProcessed = bChange
            Else
                ProcessMulti()
            End If

            ResetComboButton()
            ' Cancelling keeps mcbo's own list closed, because the custom grid is used for these
            ' modes.
            e.Cancel = True
        Else
            Dim w As Integer
            ' Width comes from column 2. Twenty pixels are added for the scrollbar when rows
            ' exceed MaxDropDownItems. For example, 12 rows with a maximum of 8 and a measured 150
            ' give a DropDownWidth of 170.
            w = CalcOptimalColumnWidth(2, mcbo, False)
            If mcbo.Rows.Count > mcbo.MaxDropDownItems Then
                mcbo.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
                w = w + 20
            Else
                mcbo.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
            End If
            mcbo.DropDownWidth = w
        End If
    End Sub
    ''' <summary>
    ''' Shows mgrid in a new borderless Form placed under the combo and owned by the parent control,
    ''' then clears any selection so no row starts highlighted.
    ''' </summary>
    Private Sub DoDropDown()
        Dim pho As System.Windows.Forms.Control
        Dim loc As System.Drawing.Point
        Dim iCnt As Integer
        Dim rw As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim bScroll As Boolean
        pho = Me.Parent
        loc = mcbo.PointToScreen(mcbo.Location)
        mgrid.Cursor = System.Windows.Forms.Cursors.Default

        iCnt = mgrid.Rows.Count
        ' With child bands, the first child band's rows are added to the count. For example, 3
        ' parents with 2 children each give 9.
        If mgrid.DisplayLayout.Bands.Count > 1 Then
            For Each rw In mgrid.Rows
                If rw.HasChild = True Then
                    iCnt = iCnt + rw.ChildBands(0).Rows.Count
                End If
            Next
        End If

        bScroll = False
        ' More than 10 rows are capped at 10. A multi-band list of 10 or fewer shows 5 rows. Both
        ' cases turn on the vertical scrollbar.
        If iCnt > 10 Or mgrid.DisplayLayout.Bands.Count > 1 Then
            If iCnt > 10 Then
                iCnt = 10
            Else
                iCnt = 5
            End If
            bScroll = True
            mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
        Else
            mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
        End If
        If iCnt > 0 Then
            ' Height is the row-0 height times the shown rows, plus 3 below 10 rows. For example,
            ' 5 rows of 20 px give 103, then 93 after the scroll reduction below.
            mgrid.Height = mgrid.Rows(0).Height * iCnt
            If iCnt < 10 Then mgrid.Height += 3
        End If

        mfrmGrid = New Form
        With mfrmGrid
            .StartPosition = FormStartPosition.Manual
            .AutoSize = False
            .FormBorderStyle = FormBorderStyle.None
            .Top = loc.Y + mcbo.Height
            .Left = loc.X - 4
            ' The Form takes mgrid's height here. Its width is replaced on the next lines by the
            ' measured column-2 width.
            .Size = mgrid.Size

            mgrid.Dock = DockStyle.None
            mgrid.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized
            mgrid.DisplayLayout.InterBandSpacing = 0
            .Width = CalcOptimalColumnWidth(2, mgrid, False)
            ' Column 2 fills the width left after column 1 and a 5 px margin. The grid is made 4
            ' px wider than the Form.
            mgrid.DisplayLayout.Bands(0).Columns(2).Width = .Width - 5 - mgrid.DisplayLayout.Bands(0).Columns(1).Width
            mgrid.Width = .Width + 4
            If bScroll Then
                mgrid.Height = mgrid.Height - 10
                .Height = .Height - 10
            End If
            .Controls.Add(mgrid)

            .ShowInTaskbar = False

            mgrid.Location = New System.Drawing.Point(0, 0)
        End With
        mgrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        mgrid.Visible = True
        mgrid.Refresh()
        mgrid.BringToFront()
        mgrid.Focus()
        mfrmGrid.Show(pho)

        ' Selection is cleared after Show so that focusing and showing the grid leaves no row
        ' pre-selected.
        mgrid.Selected.Rows.Clear()
        mgrid.Selected.Cells.Clear()
        mgrid.ActiveRow = Nothing
        mgrid.ActiveCell = Nothing

        ' The Form is widened to match the grid, which is 4 px wider than the measured width.
        mfrmGrid.Width = mgrid.Width
        RaiseEvent DropDown(Me, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Shows mgrid in a Panel added to the parent form instead of a separate window. Coordinates
    ''' are therefore taken in the parent form's client space, and the Panel is reused across
    ''' openings.
    ''' </summary>
    Private Sub DoDropDownTypeTwo()
        Dim pho As System.Windows.Forms.Control
        Dim loc As System.Drawing.Point
        Dim iCnt As Integer
        Dim rw As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim bScroll As Boolean
        pho = Me.Parent
        loc = Me.ParentForm.PointToClient(mcbo.PointToScreen(New System.Drawing.Point(0, 0)))

        mgrid.Cursor = System.Windows.Forms.Cursors.Default

        iCnt = mgrid.Rows.Count
        If mgrid.DisplayLayout.Bands.Count > 1 Then
            For Each rw In mgrid.Rows
                If rw.HasChild = True Then
                    iCnt = iCnt + rw.ChildBands(0).Rows.Count
                End If
            Next
        End If

        bScroll = False
        ' cboProgram shows 4 rows and cboMDAnesthesia shows 6 once there are more than 2 rows or
        ' several bands. These two never get the 3 px padding added for other combos.
        If (Me.Name.Equals("cboProgram") Or Me.Name.Equals("cboMDAnesthesia")) Then
            If iCnt > 2 Or mgrid.DisplayLayout.Bands.Count > 1 Then
                iCnt = 4
                If (Me.Name.Equals("cboMDAnesthesia")) Then
                    iCnt = 6
                End If
                bScroll = True
                mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
            Else
                mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
            End If
        Else
            If iCnt > 10 Or mgrid.DisplayLayout.Bands.Count > 1 Then
                If iCnt > 10 Then
                    iCnt = 10
                Else
                    iCnt = 5
                End If
                bScroll = True
                mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
            Else
                mgrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None
            End If
        End If

        If iCnt > 0 Then
            mgrid.Height = mgrid.Rows(0).Height * iCnt
            If (iCnt < 10) Then
                If Not (Me.Name.Equals("cboProgram") Or Me.Name.Equals("cboMDAnesthesia")) Then
                    mgrid.Height += 3
                End If

            End If
        End If

        ' The Panel is created once and kept in mfrmPanel. RowSelected and the click handler hide
        ' it rather than dispose it.
        If (mfrmPanel Is Nothing) Then
            mfrmPanel = New System.Windows.Forms.Panel()
        End If
        With mfrmPanel
            .Invalidate()
            .TabStop = True
            .AutoSize = False
            .Top = loc.Y + mcbo.Height
            .Left = loc.X
            .Size = mgrid.Size

            mgrid.Dock = DockStyle.None
            mgrid.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized
            mgrid.DisplayLayout.InterBandSpacing = 0
            mfrmPanel.Width = CalcOptimalColumnWidth(2, mgrid, False)
            ' Same sizing as DoDropDown: column 2 gets the Panel width minus column 1 minus 5, and
            ' the grid is 4 px wider than the Panel.
            mgrid.DisplayLayout.Bands(0).Columns(2).Width = .Width - 5 - mgrid.DisplayLayout.Bands(0).Columns(1).Width
            mgrid.Width = .Width + 4
            If bScroll Then
                mgrid.Height = mgrid.Height - 10
                .Height = .Height - 10
            End If

            .Controls.Add(mgrid)
            mgrid.Location = New System.Drawing.Point(0, 0)
            .Visible = True
        End With
        mgrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        mgrid.Visible = True
        mgrid.Refresh()
        ' The Panel is added to the parent form only once. BringToFront then keeps it above
        ' sibling controls on every opening.
        If Not Me.ParentForm.Controls.Contains(mfrmPanel) Then
            Me.ParentForm.Controls.Add(mfrmPanel)
        End If
        mfrmPanel.BringToFront()
        mgrid.Focus()

        ' The click detector and its handler are attached only on the first opening, so repeated
        ' drop-downs do not stack handlers.
        If mouseCDetector Is Nothing Then
            mouseCDetector = New TALBETRAMouseClick
            AddHandler mouseCDetector.MouseLButtonClick, AddressOf MouseCDetector_MouseLeftButtonClick
        End If

        mgrid.Selected.Rows.Clear()
        mgrid.Selected.Cells.Clear()
        mgrid.ActiveRow = Nothing
        mgrid.ActiveCell = Nothing

        RaiseEvent DropDown(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Closes the Panel through ProcessMulti when a left click lands outside both the combo and the
    ''' Panel. The click location is converted with PointToClient, so it is treated as screen
    ''' coordinates.
    ''' </summary>
    Private Sub MouseCDetector_MouseLeftButtonClick(sender As Object, e As MouseEventArgs)
        If Not mfrmPanel Is Nothing AndAlso mfrmPanel.Visible AndAlso Not mouseCDetector Is Nothing Then
            Dim pt As System.Drawing.Point = MyBase.ParentForm.PointToClient(e.Location)
            Dim loc As System.Drawing.Point = MyBase.ParentForm.PointToClient(Me.mcbo.PointToScreen(New System.Drawing.Point(0, 0)))
            Dim cboRect As New Rectangle(loc.X, loc.Y, mcbo.Width, mcbo.Height)
            Dim frmRect As New Rectangle(mfrmPanel.Left, mfrmPanel.Top, mfrmPanel.Width, mfrmPanel.Height)

            If Not cboRect.Contains(pt) AndAlso
               Not frmRect.Contains(pt) AndAlso
               Not mouseCDetector Is Nothing Then
                ProcessMulti()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Passes straight through to mcbo and is hidden from the designer, so it is not serialized.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(
        System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Value() As Object
        Get
            Return mcbo.Value
        End Get
        Set(ByVal Value As Object)
            mcbo.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' The requested value is kept in mbVisible, so the getter returns what was set even when the
    ''' control is not actually shown, for example because a parent is hidden.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' Any column change in the bound data refreshes the selection via ProcessSelected.
    ''' </summary>
    Private Sub mData_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ProcessSelected()
    End Sub
    ''' <summary>
    ''' Reads and writes mcbo's text directly. It is hidden from the designer, so it is not
    ''' serialized.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(
        System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text() As String
        Get
            Return mcbo.Text
        End Get
        Set(ByVal Value As String)
            mcbo.Text = Value
        End Set
    End Property

End Class
