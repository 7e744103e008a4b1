' Handles mouse, keyboard and context-menu events for the combo's drop-down grid (mgrid) and its
' combo part (mcbo), and defines the item and image collection classes behind the list. In
' single-select mode the selected, active and hot-track row colors are swapped as the mouse enters
' and leaves, so the highlight follows the pointer instead of the active row. Keyboard handlers do
' first-character search in the combo and commit multi-select, indented or image choices on Tab,
' Return or Escape. In check-list mode the check-all and uncheck-all menu items run
' ToggleCheckBoxes, which keeps parent checkboxes in step with their children and leaves opt-out
' style rows unchecked on some forms. NGComboExItem finds its grid row from ItemIndex through
' FindRowById, so its Enabled, Selected and Text properties write straight into the owning combo's
' grid rows or data tables.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid


Partial Public Class MITAREXComboEx
    Inherits BaseUserControl

    ''' <summary>
    ''' In single-select mode, makes the hot-tracked row carry the highlight while selected and
    ''' active rows take the control's plain colors. Checking the hot-track back color first means
    ''' the colors are only reassigned once, not on every mouse move.
    ''' </summary>
    Private Sub mgrid_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseMove
        If Not MultiSelect Then
            ' While this flag is set, the next mouse move only clears it and changes no colors, so
            ' the highlight stays where it is until the mouse moves a second time.
            If mbKeyDownForMouseMove Then
                mbKeyDownForMouseMove = False
                Exit Sub
            End If
            If Not mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor.Equals(SystemColors.Highlight) Then
                ' Turning capture on and then straight off releases any mouse capture the grid is
                ' holding before the colors are reassigned.
                mgrid.Capture = True
                mgrid.Capture = False
                mgrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
                mgrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = Me.ForeColor
                mgrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
                mgrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Me.ForeColor
                mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = SystemColors.Highlight
                mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the pointer-follows-highlight colors every time the mouse enters a grid element,
    ''' without the check MouseMove makes first.
    ''' </summary>
    Private Sub mgrid_MouseEnterElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles mgrid.MouseEnterElement
        If Not MultiSelect Then
            mgrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
            mgrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = Me.ForeColor
            mgrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
            mgrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Me.ForeColor
            mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = SystemColors.Highlight
            mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = SystemColors.HighlightText
        End If
    End Sub

    ''' <summary>
    ''' Runs for each combo row; the Key cell is read as an integer index into ListItems, and a
    ''' disabled item makes the row's Text cell Disabled. Any failure (a key that does not convert,
    ''' an index with no item) is swallowed, and the row keeps its default activation.
    ''' </summary>
    Private Sub mcbo_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs) Handles mcbo.InitializeRow
        Try
            If e.Row.Cells("Key").Value IsNot Nothing AndAlso Not TypeOf e.Row.Cells("Key").Value Is DBNull Then
                Dim item As NGComboExItem = ListItems(CInt(e.Row.Cells("Key").Value))
                If item IsNot Nothing AndAlso Not item.Enabled Then
                    e.Row.Cells("Text").Activation = Activation.Disabled
                End If
            End If
        Catch ex As Exception
            'DO NOTHING
        End Try
    End Sub

    ''' <summary>
    ''' Only for multi-select, indented or image lists: Tab, Return and Escape all commit the choice
    ''' through ProcessMulti. Tab then also moves focus to the next control in the parent form's tab
    ''' order, or to the previous one when Shift is held. Return and Escape move no focus.
    ''' </summary>
    Private Sub mgrid_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles mgrid.PreviewKeyDown
        If mbMultiSelect OrElse mbIndented OrElse mbImage Then
            Select Case e.KeyCode
                Case Keys.Tab, Keys.Return, Keys.Escape
                    ProcessMulti()
                    If e.KeyCode = Keys.Tab Then
                        If Not e.Shift Then
                            If Me.ParentForm.GetNextControl(Me, True) IsNot Nothing Then
                                Me.ParentForm.GetNextControl(Me, True).Focus()
                                Exit Sub
                            End If
                        ElseIf Me.ParentForm.GetNextControl(Me, False) IsNot Nothing Then
                            Me.ParentForm.GetNextControl(Me, False).Focus()
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Right-button clicks are ignored, and other clicks only count inside the active row scroll
    ''' region with the vertical scrollbar's width cut off its right edge. Example: a region 200
    ''' wide at Left 0 with a 17-pixel scrollbar accepts X from 0 to 182, so clicks on the scrollbar
    ''' do not activate a row.
    ''' </summary>
    Private Sub mgrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseDown
        Dim bInRegion As Boolean = False
        If (e.Button And MouseButtons.Right) <> MouseButtons.Right Then
            If mgrid.ActiveRowScrollRegion IsNot Nothing Then
                Dim rect As New Rectangle(mgrid.ActiveRowScrollRegion.Rect.Left, mgrid.ActiveRowScrollRegion.Rect.Top, mgrid.ActiveRowScrollRegion.Rect.Width - SystemInformation.VerticalScrollBarWidth, mgrid.ActiveRowScrollRegion.Rect.Height)
                bInRegion = rect.Contains(e.X, e.Y)
            End If
            If bInRegion Then
                mbMouseDown = True
                ' Marks the press as a mouse action, then runs the row-activation handler directly
                ' with no sender args.
                mgrid_AfterRowActivate(Me, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' First-character search for single-select combos, skipped for the MRU style and for Alt+F.
    ''' </summary>
    Private Sub mcbo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mcbo.KeyUp
        If ComboStyle <> NGComboBoxStyle.MRUDropDownCombo AndAlso Not (e.KeyCode = Keys.F And e.Alt) Then
            ' Releasing Ctrl only sets HitControlV and ends. This lets a later V release, after
            ' Ctrl is already up, be recognized as the tail of a Ctrl+V paste.
            If e.KeyCode = Keys.ControlKey Then
                HitControlV = True
                Exit Sub
            End If
            ' On the ApptDtl form's cboEvent, a V released while Ctrl is still down never reaches
            ' the search.
            If Me.ParentForm.Name <> "ApptDtl" OrElse Me.Name <> "cboEvent" OrElse Not (e.KeyCode = Keys.V And e.Control) Then
                If Not MultiSelect Then
                    Dim i As Integer
                    With mcbo
                        If .Rows.Count > 0 Then
                            ' Covers a Ctrl+V where Ctrl was let go before V: the V release is
                            ' consumed and the flag cleared, so the paste does not also jump to a
                            ' row starting with V.
                            If HitControlV AndAlso e.KeyCode = Keys.V AndAlso Me.ParentForm.Name = "ApptDtl" AndAlso Me.Name = "cboEvent" Then
                                e.Handled = True
                                HitControlV = False
                                Exit Sub
                            End If
                            ' Only the digit and letter keys search.
                            If (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) Or (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) Then
                                ' Wrap-around search on the text column, matched without case. It
                                ' first scans the rows after miCboKeyDownIndex, then scans from
                                ' row 0 up to miCboKeyDownIndex+1, capped at the row count. Chr of
                                ' the key code gives the character, e.g. Keys.B (66) gives "B" and
                                ' Keys.D3 (51) gives "3". Example: with 5 rows and
                                ' miCboKeyDownIndex 2, rows 3 and 4 are tried first, then rows 0
                                ' to 3.
                                For i = miCboKeyDownIndex + 1 To .Rows.Count - 1
                                    If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(i).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                                        .ActiveRow = .Rows(i)
                                        e.Handled = True
                                        Exit Sub
                                    End If
                                Next
                                ' Second pass of the wrap-around; the bound check stops it running
                                ' past the last row when miCboKeyDownIndex+1 reaches the row
                                ' count.
                                For i = 0 To miCboKeyDownIndex + 1
                                    If i >= .Rows.Count Then
                                        Exit For
                                    End If
                                    If UCase(Chr(e.KeyCode)) = UCase(Strings.Left(.Rows(i).Cells(DATA_COL_TEXTBOX).Text, 1)) Then
                                        .ActiveRow = .Rows(i)
                                        e.Handled = True
                                        Exit Sub
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes the grid's hover coloring on the combo part, so its selected and active rows show the
    ''' system highlight again. On Error Resume Next lets any failing property set be skipped while
    ''' the rest still run.
    ''' </summary>
    Private Sub mcbo_MouseLeaveElement(ByVal sender As Object, ByVal e As UIElementEventArgs) Handles mcbo.MouseLeaveElement
        On Error Resume Next
        If MultiSelect Then
            Exit Sub
        End If
        mcbo.DisplayLayout.Override.SelectedRowAppearance.BackColor = SystemColors.Highlight
        mcbo.DisplayLayout.Override.SelectedRowAppearance.ForeColor = SystemColors.HighlightText
        mcbo.DisplayLayout.Override.ActiveRowAppearance.BackColor = SystemColors.Highlight
        mcbo.DisplayLayout.Override.ActiveRowAppearance.ForeColor = SystemColors.HighlightText
    End Sub

    Private Sub mcbo_Layout(ByVal sender As Object, ByVal e As LayoutEventArgs) Handles mcbo.Layout
    End Sub

    Private Sub mgrid_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mgrid.Paint
    End Sub

    Private Sub mcbo_BackColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.BackColorChanged
    End Sub

    Private Sub mcbo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.Resize
    End Sub

    Private Sub mcbo_PaddingChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.PaddingChanged
    End Sub

    Private Sub MITAREXComboEx_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
    End Sub

    Private Sub mnuCheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCheckAll.Click
        ToggleCheckBoxes(True)
    End Sub

    Private Sub mnuUnCheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUnCheckAll.Click
        ToggleCheckBoxes(False)
    End Sub

    ''' <summary>
    ''' Whatever the button, the check-all and uncheck-all menu items are left enabled only in
    ''' check-list mode.
    ''' </summary>
    Private Sub mgrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mgrid.MouseUp
        mnuCheckAll.Enabled = CheckList
        mnuUnCheckAll.Enabled = CheckList
    End Sub

    ''' <summary>
    ''' Sets or clears every enabled checkbox in check-list mode, including rows in each parent's
    ''' first child band, and calls SelectCboRow for each row it changes. The guards and resets
    ''' around that loop depend on the parent form and control names.
    ''' </summary>
    Private Sub ToggleCheckBoxes(ByVal bChecked As Boolean)
        Dim row, childRow As UltraGridRow
        Dim bAllChildrenChecked As Boolean
        ' On frmAMPerson's cboNotifications, if any row whose third cell reads "Opt out" is
        ' already checked, the whole toggle is abandoned, so nothing changes.
        If Me.ParentForm.Name.Equals("frmAMPerson") AndAlso Me.Name.Equals("cboNotifications") Then
            For Each row In mgrid.Rows
                If row.Cells(2).Text.Equals("Opt out") AndAlso CBool(row.Cells("CheckBox").Value) Then
                    Exit Sub
                End If
            Next
        End If
        ' The same abandon rule for ExcludeOptOut lists, matched on the exact text "Opt Out";
        ' Equals is case-sensitive here.
        If ExcludeOptOut Then
            For Each row In mgrid.Rows
                If row.Cells(2).Text.Equals("Opt Out") AndAlso CBool(row.Cells("CheckBox").Value) Then
                    Exit Sub
                End If
            Next
        End If
        If CheckList Then
            For Each row In mgrid.Rows
                If row.Activation <> Activation.Disabled Then
                    row.Cells("CheckBox").Value = bChecked
                    SelectCboRow(row, bChecked)
                End If
                If row.ChildBands IsNot Nothing Then
                    For Each childRow In row.ChildBands(0).Rows
                        If childRow.Activation <> Activation.Disabled Then
                            childRow.Cells("CheckBox").Value = bChecked
                            SelectCboRow(childRow, bChecked)
                        End If
                    Next
                    ' After its children change, a parent's checkbox is recomputed as true only if
                    ' every child is checked. This also overrides the value set above for a
                    ' disabled parent. Example: check-all with one disabled, unchecked child
                    ' leaves the parent unchecked.
                    If row.ChildBands.HasChildRows Then
                        bAllChildrenChecked = True
                        For Each childRow In row.ChildBands(0).Rows
                            If Not CBool(childRow.Cells("CheckBox").Value) Then
                                bAllChildrenChecked = False
                                Exit For
                            End If
                        Next
                        row.Cells("CheckBox").Value = bAllChildrenChecked
                    End If
                End If
            Next
        End If
        ' For the listed demographic and notification controls, check-all then unchecks the
        ' decline, do-not-disclose and opt-out rows again, so check-all never selects them. Only
        ' the CheckBox cell is reset here; SelectCboRow is not called again for those rows.
        If (Me.ParentForm.Name.Equals("frmAMPerson") AndAlso (Me.Name.Equals("cboRace") Or Me.Name.Equals("_cboUDS_5") Or Me.Name.Equals("cboGenderIdentity") Or Me.Name.Equals("_cboUDS_15") Or Me.Name.Equals("cboEthnicity") Or Me.Name.Equals("_cboUDS_6") Or Me.Name.Equals("cboNotifications"))) Or (Me.ParentForm.Name.Equals("TALBETRAGenderDetails") AndAlso Me.Name.Equals("cboGenderIdentity")) Then
            If bChecked AndAlso CheckList Then
                For Each row In mgrid.Rows
                    If row.Cells(2).Text.Equals("Declined to specify") Or row.Cells(2).Text.ToUpper().Equals("CHOOSE NOT TO DISCLOSE") Or row.Cells(2).Text.Equals("Opt out") Then
                        row.Cells("CheckBox").Value = Not bChecked
                    End If
                Next
            End If
        End If
        If ExcludeOptOut Then
            If bChecked AndAlso CheckList Then
                For Each row In mgrid.Rows
                    If row.Cells(2).Text.Equals("Opt Out") Then
                        row.Cells("CheckBox").Value = Not bChecked
                    End If
                Next
            End If
        End If
        ' Raises NGAfterCellActivate with column 0 and no cell so listeners of the notifications
        ' combo react to the bulk change.
        If Me.ParentForm.Name.Equals("frmAMPerson") AndAlso Me.Name.Equals("cboNotifications") Then
            RaiseEvent NGAfterCellActivate(0, Nothing)
        End If
    End Sub

    Private Sub mcbo_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.MouseEnter
        ' The tooltip shows the combo's full text, useful when a multi-select list joins several
        ' choices. It is set on entry when MultiSelect or ShowToolTip is on, and only if there is
        ' text.
        If (MultiSelect Or ShowToolTip) AndAlso AsCombo.Text <> String.Empty Then
            mcboToolTip.SetToolTip(AsCombo, AsCombo.Text)
        End If
    End Sub

    Private Sub mcbo_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles mcbo.MouseLeave
        ' Only multi-select clears the tooltip on leave, so a tooltip set because of ShowToolTip
        ' alone stays on the combo.
        If MultiSelect Then
            mcboToolTip.SetToolTip(AsCombo, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The no-input label gets the same multi-select tooltip as the combo, cleared again on leave.
    ''' </summary>
    Private Sub lblNoInput_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblNoInput.MouseEnter
        If MultiSelect AndAlso AsCombo.Text <> String.Empty Then
            mcboToolTip.SetToolTip(lblNoInput, AsCombo.Text)
        End If
    End Sub

    Private Sub lblNoInput_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblNoInput.MouseLeave
        If MultiSelect Then
            mcboToolTip.SetToolTip(lblNoInput, String.Empty)
        End If
    End Sub

#Region " Collections and Items "

    ''' <summary>
    ''' Holds only the owning combo; the index, name and image passed to the constructor are not
    ''' stored on the item.
    ''' </summary>
    Public Class NGComboExImageItem
#Region " Private Data Members "
        Private mcbo As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region

        Public Sub New(ByVal cbo As GalraNo.Epm.Components.UI.MITAREXComboEx, Optional ByVal Index As Integer = -1, Optional ByVal ImageName As String = Nothing, Optional ByVal SelImage As Object = Nothing)
            mcbo = cbo
        End Sub

    End Class

    ''' <summary>
    ''' A Hashtable of images keyed by image name, tied to one combo.
    ''' </summary>
    Public Class NGComboExImageCollection
        Inherits System.Collections.Hashtable

#Region " Private Data Members "
        ''' <summary>
        ''' Cleared together with the base table, but Add and Count use only the base Hashtable.
        ''' </summary>
        Private mhtItems As New Hashtable()
        Private mcbo As GalraNo.Epm.Components.UI.MITAREXComboEx
        ''' <summary>
        ''' Starts at -1 and is set back to -1 by Clear.
        ''' </summary>
        Private miTotalCount As Integer = -1
#End Region

#Region " Private Methods "
        Public Overloads Sub Clear()
            mhtItems.Clear()
            miTotalCount = -1
            MyBase.Clear()
        End Sub

#End Region

#Region " Public Methods "

        Public Sub New(ByVal cbo As GalraNo.Epm.Components.UI.MITAREXComboEx)
            mcbo = cbo
        End Sub
#End Region

#Region " Public Properties "

        ReadOnly Property Count() As Integer
            Get
                ' Counts the images in the base Hashtable, not the entries in mhtItems.
                Return MyBase.Count
            End Get
        End Property
#End Region


#Region " Public Methods "

        ''' <summary>
        ''' SelImage must be a Bitmap: the cast fails for other image types, and a Nothing argument
        ''' fails at MakeTransparent. The transparent-made bitmap is stored under ImageName,
        ''' replacing any image already under that name, and a Nothing name fails because Hashtable
        ''' keys cannot be null.
        ''' </summary>
        Public Function Add(Optional ByVal Index As Integer = -1, Optional ByVal ImageName As String = Nothing, Optional ByVal SelImage As Object = Nothing) As NGComboExImageItem
            Dim img As Bitmap = SelImage
            img.MakeTransparent()

            Dim moItem As New NGComboExImageItem(mcbo, Index, ImageName, img)
            MyBase.Item(ImageName) = img

            Return moItem
        End Function

#End Region

    End Class

    ''' <summary>
    ''' One list entry. Text, Enabled and Selected reach into the owning combo's grids and data
    ''' tables, so ItemIndex must be set before those setters are used.
    ''' </summary>
    Public Class NGComboExItem
#Region " Private Data Members "
        Private mcbo As GalraNo.Epm.Components.UI.MITAREXComboEx
        Private msText As String = String.Empty
        Private moItemData As Object = Nothing
        ''' <summary>
        ''' Row id used by FindRowById and the Text setter. It stays -1 until ItemIndex or Index is
        ''' assigned; the constructor's Index argument is not copied into it.
        ''' </summary>
        Private miItemIndex As Integer = -1
        Private moTagVariant As Object = Nothing
        Private miIndentation As Integer = 0
        Private mbEnabled As Boolean = True
        Private msKey As String = String.Empty
#End Region

        Public Sub New(ByVal cbo As GalraNo.Epm.Components.UI.MITAREXComboEx, Optional ByVal Index As Integer = -1, Optional ByVal Key As String = Nothing,
                       Optional ByVal Text As String = Nothing, Optional ByVal Image As Image = Nothing, Optional ByVal SelImage As Image = Nothing,
                       Optional ByVal Indentation As Integer = 0, Optional ByVal Selected As Boolean = False, Optional ByVal Enabled As Boolean = True,
                       Optional ByVal TagVariant As Object = Nothing, Optional ByVal ItemData As Object = Nothing)

            mcbo = cbo
            msKey = Key
            msText = Text
            moItemData = ItemData
            moTagVariant = TagVariant
            miIndentation = Indentation
            mbEnabled = Enabled
        End Sub

        <Browsable(False)>
        Public Property Enabled() As Boolean
            Get
                Return mbEnabled
            End Get
            Set(value As Boolean)
                mbEnabled = value
                ' The grid row is only updated in check-list mode; otherwise only the stored flag
                ' changes, and InitializeRow reads it when combo rows are built.
                If mcbo.CheckList Then
                    Dim rowMatch As UltraGridRow = Nothing
                    rowMatch = FindRowById(miItemIndex)
                    If rowMatch IsNot Nothing Then
                        If value Then
                            rowMatch.Activation = Activation.AllowEdit
                        Else
                            rowMatch.Activation = Activation.Disabled
                        End If
                    End If
                End If
            End Set
        End Property

        <Browsable(False)>
        Public Property ItemIndex() As Integer
            Get
                Return miItemIndex
            End Get
            Set(ByVal Value As Integer)
                miItemIndex = Value
            End Set
        End Property

        <Browsable(False)>
        Public Property TagVariant() As Object
            Get
                Return moTagVariant
            End Get
            Set(ByVal Value As Object)
                moTagVariant = Value
            End Set
        End Property

        <Browsable(False)>
        Public Property ItemData() As Object
            Get
                Return moItemData
            End Get
            Set(ByVal Value As Object)
                moItemData = Value
            End Set
        End Property

        ''' <summary>
        ''' Another name for ItemIndex; both read and write miItemIndex.
        ''' </summary>
        Property Index() As Integer
            Get
                Return miItemIndex
            End Get
            Set(ByVal value As Integer)
                miItemIndex = value
            End Set
        End Property
        ''' <summary>
        ''' Finds the grid row for an item id in the check-list grid or in the combo's own rows.
        ''' Column 0 holds each row's id, and only a parent's first child band is searched.
        ''' </summary>
        Private Overloads Function FindRowById(id As Int32) As UltraGridRow
            Dim targetRow As UltraGridRow = Nothing
            Dim iKey As Integer = 0
            Dim rows As Infragistics.Win.UltraWinGrid.RowsCollection
            If mcbo.CheckList Then
                rows = mcbo.mgrid.Rows
            Else
                rows = mcbo.AsCombo.Rows
            End If
            ' For check-list combos whose AccessibleName is "_cboInput_109", this is a plain scan:
            ' each parent's id cell is tested, then that parent's children, and the first match is
            ' returned.
            If mcbo.CheckList AndAlso mcbo.AccessibleName = "_cboInput_109" Then
                For Each r In rows
                    If CInt(r.Cells(iKey).Value) = id Then
                        targetRow = r
                        Exit For
                    ElseIf r.ChildBands IsNot Nothing AndAlso r.ChildBands.Count > 0 Then
                        For Each c In r.ChildBands(0).Rows
                            If CInt(c.Cells(iKey).Value) = id Then
                                targetRow = c

                                Return targetRow
                            End If
                        Next
                    End If
                Next
            Else
                ' Otherwise the row is located by arithmetic: dictChildRows maps parent position
                ' to child count, and dictAllRows maps parent position to the parent's id.
                ' Collecting stops at the first parent with no child bands.
                Dim dictChildRows As New Dictionary(Of Integer, Integer)
                Dim dictAllRows As New Dictionary(Of Integer, Integer)
                Dim iChildAndParentTot As Integer = 0
                Dim iParentRow As Integer = 0
                Dim iParent0ChildRows As Integer = rows.Count
                Dim iChildRow As Integer = -1
                For parentRowIndex = 0 To iParent0ChildRows - 1
                    If rows(parentRowIndex).ChildBands Is Nothing Then
                        Exit For
                    End If
                    dictChildRows.Add(parentRowIndex, rows(parentRowIndex).ChildBands(0).Rows.Count)
                    dictAllRows.Add(parentRowIndex, rows(parentRowIndex).Cells(iKey).Value)
                Next
                iChildAndParentTot = 0
                Dim parentIndex As Integer = 0
                ' Adds up child counts plus the running parent position until the id falls inside
                ' the current total. Example: with child counts 2 and 2 and id 4, the first step
                ' gives 0+2+0 = 2, which is under 4, so the total becomes 2. The next step gives
                ' 2+2+1 = 5, which covers 4, so the loop stops with iChildAndParentTot at 2.
                For Each r In dictChildRows
                    If id <= (iChildAndParentTot + r.Value + parentIndex) Then
                        Exit For
                    Else
                        iChildAndParentTot += r.Value + parentIndex
                        parentIndex += 1
                    End If
                Next
                For parentRowIndex = 0 To iParent0ChildRows - 1
                    If id = 1 Then
                        'DO NOTHING
                    Else
                        ' For ids other than 1, each parent from the third one on whose id is
                        ' below the sought id resets the offset. It becomes that parent's id minus
                        ' 1 when the preceding parent is the one being visited, otherwise id minus
                        ' 1, and the last such parent wins.
                        For i = 0 To dictAllRows.Count - 1
                            If i > 1 AndAlso id > dictAllRows(i) Then
                                If i - 1 = parentRowIndex Then
                                    iChildAndParentTot = dictAllRows(i) - 1
                                Else
                                    iChildAndParentTot = id - 1
                                End If
                            End If
                        Next
                    End If
                    ' A child position computed on the previous parent is tried on this parent; an
                    ' out-of-range position throws, which is swallowed so the loop goes on.
                    If iChildRow >= 0 Then
                        Try
                            Dim i = rows(parentRowIndex).ChildBands(0).Rows(iChildRow)
                            If i IsNot Nothing Then
                                targetRow = i
                                Return targetRow
                            End If
                        Catch ex As Exception
                            'DO NOTHING
                        End Try
                    End If
                    If CInt(rows(parentRowIndex).Cells(iKey).Value) = id Then
                        targetRow = rows(parentRowIndex)
                        Exit For
                    ElseIf (rows(parentRowIndex).ChildBands IsNot Nothing AndAlso rows(parentRowIndex).ChildBands.Count > 0) Then
                        ' When the id is above this parent's child count, iChildRow is only
                        ' prepared for the next parent. It becomes 0 if the id is more than twice
                        ' past the offset, otherwise id minus the offset minus 2; an id just one
                        ' past the offset leaves it unchanged.
                        If (id > rows(parentRowIndex).ChildBands(0).Rows.Count) Then
                            iParentRow = iChildAndParentTot
                            If id - iParentRow <> 1 Then
                                If id - iParentRow > iParentRow Then
                                    iChildRow = 0 'new parent row just grab row
                                Else
                                    iChildRow = id - iParentRow - 2
                                End If
                            End If
                        Else
                            ' When the id fits within this parent's child count, the child at id -
                            ' iParentRow - 1 is returned. Example: id 2 with iParentRow 0 gives
                            ' child position 1, the second child of that parent.
                            iChildRow = id - iParentRow - 1
                            Try
                                Dim i = rows(parentRowIndex).ChildBands(0).Rows(iChildRow)
                                If i IsNot Nothing Then
                                    targetRow = i
                                    Return targetRow
                                End If
                            Catch ex As Exception
                                'DO NOTHING
                            End Try
                        End If
                    End If
                Next
            End If
            Return targetRow
        End Function
        ''' <summary>
        ''' Reads the CheckBox cell in check-list mode and the row's Selected flag otherwise; false
        ''' when no row is found.
        ''' </summary>
        <Browsable(False)>
        Public Property Selected() As Boolean
            Get
                Dim rowMatch As UltraGridRow = Nothing

                rowMatch = FindRowById(miItemIndex)

                If rowMatch Is Nothing Then
                    Return False
                Else
                    If mcbo.CheckList Then
                        Return rowMatch.Cells("CheckBox").Value
                    Else
                        Return rowMatch.Selected
                    End If
                End If

            End Get
            Set(value As Boolean)
                ' mbProcessing is raised only for plain single-select lists and cleared at the end
                ' in every mode, so it never stays set after this setter.
                If Not mcbo.MultiSelect AndAlso Not mcbo.mbIndented AndAlso Not mcbo.mbImage Then
                    mcbo.mbProcessing = True
                End If

                Dim rowMatch As UltraGridRow = Nothing
                rowMatch = FindRowById(miItemIndex)
                If rowMatch IsNot Nothing Then
                    If mcbo.CheckList Then
                        rowMatch.Cells("CheckBox").Value = value
                    Else
                        rowMatch.Selected = value
                    End If
                End If

                ' Selecting (not clearing) an item runs ProcessSelected immediately unless the
                ' combo is flagged GrandeItemList.
                If Not mcbo.GrandeItemList And value Then
                    mcbo.ProcessSelected()
                End If
                mcbo.mbProcessing = False
            End Set
        End Property

        <Browsable(False)>
        Public Property Text() As String
            Get
                Return msText
            End Get
            Set(ByVal Value As String)
                ' Also writes the text into the backing table. Indented lists use mDataChild row
                ' ItemIndex-1, column 3, while flat lists use mcboData row ItemIndex, column 2.
                ' Example: ItemIndex 5 updates mDataChild row 4 or mcboData row 5.
                msText = Value
                If mcbo.Indented Then
                    mcbo.mDataChild.Rows(miItemIndex - 1)(3) = Value
                Else
                    mcbo.mcboData.Rows(miItemIndex)(2) = Value
                End If
            End Set
        End Property

        <Browsable(False)>
        Public Property Indentation() As Integer
            Get
                Return miIndentation
            End Get
            Set(ByVal Value As Integer)
                miIndentation = Value
            End Set
        End Property

        <Browsable(False)>
        Public Property Key() As String
            Get
                Return msKey
            End Get
            Set(ByVal Value As String)
                msKey = Value
            End Set
        End Property

    End Class

    Partial Public Class NGComboExItemCollection
        Inherits System.Collections.Generic.List(Of NGComboExItem)

#Region " Private Data Members "

        ''' <summary>
        ''' Public map from integer to item; Count reports its size, not the number of items in the
        ''' List base.
        ''' </summary>
        Public mhtItems As New Dictionary(Of Integer, NGComboExItem)
        Private mcbo As GalraNo.Epm.Components.UI.MITAREXComboEx
        ''' <summary>
        ''' Reported by NewIndex; Clear sets it back to -1.
        ''' </summary>
        Private miTotalCount As Integer = -1
#End Region

#Region " Private Methods "
        ''' <summary>
        ''' Empties the item map, the combo's child data table when there is one, the mData and
        ''' mcboData tables, and the base list, and resets NewIndex to -1.
        ''' </summary>
        Public Overloads Sub Clear()
            mhtItems.Clear()
            If Not mcbo.mDataChild Is Nothing Then
                mcbo.mDataChild.Clear()
            End If
            mcbo.mData.Clear()
            mcbo.mcboData.Clear()
            miTotalCount = -1
            MyBase.Clear()
        End Sub

#End Region

#Region " Public Properties "
        Public Sub New(ByVal cbo As GalraNo.Epm.Components.UI.MITAREXComboEx)
            mcbo = cbo
        End Sub

        ReadOnly Property NewIndex() As Integer
            Get
                Return miTotalCount
            End Get
        End Property

        ''' <summary>
        ''' Hides the List count and returns mhtItems.Count, so items must also be entered into
        ''' mhtItems to be counted.
        ''' </summary>
        ReadOnly Property Count() As Integer
            Get
                Return mhtItems.Count
            End Get
        End Property
#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Shortcut that adds an item with only a key. The other arguments go in as index -1, no
        ''' text or images, indentation 0, not selected, enabled, and no tag or item data.
        ''' </summary>
        Public Function Add(ByVal sKey As String) As NGComboExItem
            Return Me.Add(-1, sKey, Nothing, Nothing, Nothing, 0, False, True, Nothing, Nothing)
        End Function

#End Region

    End Class

#End Region

End Class
