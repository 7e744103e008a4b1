' Wraps the spread grid control so that its events reach callers as this control's own events,
' each carrying one of the small argument classes declared here. Handlers copy the grid's row and
' column numbers into those argument objects, and the enums keep numeric codes that callers can
' pass as integers. Some state is shared between members: the ToolTip setter and
' spreadCtl_TextTipFetch share the saved tip policy, the selection handler fills the range that
' GetSelection returns, and three timers control whether and when Change, MouseMoveEvent and the
' active cell are applied. Public helpers export the grid to an Excel file, select a block of
' rows, and reset cell colours.
Option Strict On
Imports FarPoint.Excel
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.IO
Imports System.ComponentModel

Partial Public Class MITAREXSpread
    Inherits System.Windows.Forms.UserControl
    Implements ISupportInitialize

    ''' <summary>
    ''' While this timer is enabled, sheet_CellChanged raises no Change event.
    ''' </summary>
    Friend WithEvents tmrSprComboTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' The tick handler raises MouseMoveEvent once with margsMouseMove and then disables this
    ''' timer, so each start gives at most one event.
    ''' </summary>
    Friend WithEvents tmrMouseMove As System.Windows.Forms.Timer
    ''' <summary>
    ''' One-shot timer: its tick moves the sheet's active cell to miColActive and miRowActive, then
    ''' stops.
    ''' </summary>
    Private WithEvents tmrSetActiveCell As System.Windows.Forms.Timer

    ''' <summary>
    ''' Turning tips off does not change the grid's policy here; spreadCtl_TextTipFetch disables it
    ''' on the next fetch. Turning tips back on restores the policy saved at that point.
    ''' </summary>
    Public Property ToolTip As Boolean
        Get
            Return mbToolTip
        End Get
        Set(ByVal Value As Boolean)
            mbToolTip = Value
            ' The restore runs only if a fetch had disabled the policy, so setting True twice, or
            ' before any fetch, leaves the grid's policy as it is.
            If Value AndAlso mbTipPolicyDisabled Then
                mbTipPolicyDisabled = False
                spreadCtl.[TextTipPolicy] = meTipPolicy
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing field for ToolTip, read by spreadCtl_TextTipFetch on every fetch.
    ''' </summary>
    Private mbToolTip As Boolean
    ''' <summary>
    ''' True from the time spreadCtl_TextTipFetch disables tips until the ToolTip setter restores
    ''' them; it stops the saved policy from being overwritten by Disabled.
    ''' </summary>
    Private mbTipPolicyDisabled As Boolean
    Private meTipPolicy As FarPoint.Win.Spread.TextTipPolicy

    ''' <summary>
    ''' Shared by the mouse, key-up and Change events. Row, Col, X and Y default to -1, so a handler
    ''' that fills only some of them leaves the rest at -1. The key-up handler fills only KeyCode
    ''' and Shift.
    ''' </summary>
    Public Class SpreadMouseClickArgs
        Public ClickType As Integer = 0
        Public Button As Integer = 0
        Public Row As Integer = -1
        Public Col As Integer = -1
        Public X As Integer = -1
        Public Y As Integer = -1
        Public Cancel As Boolean = False
        ''' <summary>
        ''' Bit set built by Or-ing SpreadShiftFlags values, so Shift together with Control sets
        ''' both bits.
        ''' </summary>
        Public Shift As Integer = 0
        Public KeyCode As Integer
        Public ColumnHeader As Boolean = False
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Column comes before row, which is the reverse of the sheet's Cells(row, column)
        ''' indexing.
        ''' </summary>
        Public Sub New(ByVal iCol As Integer, ByVal iRow As Integer)
            Col = iCol
            Row = iRow
        End Sub

        Public Sub New(ByVal iClickType As Integer, ByVal iCol As Integer, ByVal iRow As Integer, ByVal ix As Integer, ByVal iy As Integer)
            Col = iCol
            Row = iRow
            ClickType = iClickType
            X = ix
            Y = iy
        End Sub
    End Class

    ''' <summary>
    ''' The two row and two column fields give the corners of a cell block.
    ''' </summary>
    Public Class SpreadBlockArgs
        Public BlockRow As Integer
        Public BlockRow2 As Integer
        Public BlockCol As Integer
        Public BlockCol2 As Integer
    End Class
    Public Class SpreadTopLeftChangeArgs
        Public newTop As Integer
        Public newLeft As Integer
    End Class

    Public Class SpreadLeaveCellArgs
        Public newRow As Integer
        Public newCol As Integer
        Public Col As Integer
        Public Row As Integer
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Arguments come in the order old column, old row, new column, new row.
        ''' </summary>
        Public Sub New(ByVal col As Integer, ByVal row As Integer, ByVal newCol As Integer, ByVal newRow As Integer, ByVal cancel As Boolean)
            Me.newRow = newRow
            Me.newCol = newCol
            Me.Col = col
            Me.Row = row
        End Sub
    End Class

    Public Class SpreadKeyUpArgs
    End Class

    Public Class SpreadComboCloseUpArgs
        Public Row As Integer
        Public Col As Integer
        Public SelChange As Integer
    End Class

    Public Class SpreadEditChangeArgs
        Public Row As Integer
        Public Col As Integer
    End Class

    Public Class SpreadLeaveRowArgs
        Public newRow As Integer
        Public newCol As Integer
        Public Col As Integer
        Public Row As Integer
        Public Sub New()
        End Sub

        Public Sub New(ByVal col As Integer, ByVal row As Integer, ByVal newCol As Integer, ByVal newRow As Integer, ByVal cancel As Boolean)
            Me.newRow = newRow
            Me.newCol = newCol
            Me.Col = col
            Me.Row = row
        End Sub
    End Class

    Public Class SpreadBeforeUserSortArgs
        Public Col As Integer
        Public DefaultAction As Integer
    End Class

    Public Class SpreadComboDropDownArgs
        Public Col As Integer
        Public Row As Integer
    End Class

    Public Class SpreadRowHeightChangeArgs
        Public Col As Integer
        Public Row As Integer
        Public Row1 As Integer
        Public Row2 As Integer
    End Class

    Public Class SpreadEditErrorArgs
        Public Row As Integer
        Public Col As Integer
    End Class

    ''' <summary>
    ''' Col1 is filled by spreadCtl_ColumnWidthChanged with the index of the first column whose
    ''' width changed.
    ''' </summary>
    Public Class SpreadColWidthChangeArgs
        Public Col1 As Integer
        Public Sub New()
        End Sub

        Public Sub New(ByVal NewColWidth1 As Integer, ByVal NewColWidth2 As Integer)
            Col1 = NewColWidth1
        End Sub
    End Class

    ''' <summary>
    ''' Row and Col stay at -1 when the default constructor is used and nothing is assigned.
    ''' </summary>
    Public Class SpreadComboSelChangeArgs
        Public Row As Integer = -1
        Public Col As Integer = -1
        Public Sub New()
        End Sub

        Public Sub New(ByVal iCol As Integer, ByVal iRow As Integer)
            Col = iCol
            Row = iRow
        End Sub
    End Class

    Private mbEnabled As Boolean
    Private mbRemoteAppWorkaround As Boolean
    Private moBlockCells As List(Of Cell)
    Private miColActive As Integer
    Private miRowActive As Integer

    Public Enum HeaderDisplayConstants
        DispBlank
        DispNumbers
        DispLetters
    End Enum

    Public Enum OperationModeConstants
        OperationModeNormal
        OperationModeRead
        OperationModeRow
        OperationModeSingle
        OperationModeMulti
        OperationModeExtended
    End Enum

    Public Enum TypeHAlignConstants
        TypeHAlignLeft
        TypeHAlignRight
        TypeHAlignCenter
    End Enum

    Public Enum TypeVAlignConstants
        TypeVAlignGeneral
        TypeVAlignTop
        TypeVAlignCenter
        TypeVAlignBottom
    End Enum

    Public Enum UserResizeConstants
        UserResizeNone
        UserResizeColumns
        UserResizeRows
        UserResizeBoth
    End Enum

    Public Enum UserResizeConstants2
        UserResizeDefault
        UserResizeOn
        UserResizeOff
    End Enum

    Public Enum ScrollBarsConstants
        ScrollBarsNone
        ScrollBarsHorizontal
        ScrollBarsVertical
        ScrollBarsBoth
        ScrollBarTrackOff
    End Enum

    Public Enum TypeEditCharSetConstants
        TypeEditCharSetAlphanumeric
        TypeEditCharSetNumeric
        TypeEditCharSetASCII
    End Enum

    Public Enum TypeComboAutoSearchConstants
        TypeComboBoxAutoSearchSingleCharGreater = 1
    End Enum

    ''' <summary>
    ''' UnitTypeNormal is 0 and UnitTypeTwips is 2, so there is no member with the value 1.
    ''' </summary>
    Public Enum UnitTypeConstants
        UnitTypeNormal
        UnitTypeTwips = 2
    End Enum

    Public Enum TypeDateFormatConstants
        TypeDateFormatMMDDYY
    End Enum

    ''' <summary>
    ''' After CellTypeInteger = 3 the values continue implicitly: CellTypePic is 4, CellTypeCurrency
    ''' 11, CellTypePercent 13, and CellTypeFloat is set to 14 explicitly. No member has the value
    ''' 2.
    ''' </summary>
    Public Enum CellTypeConstants
        CellTypeDate
        CellTypeEdit
        CellTypeInteger = 3
        CellTypePic
        CellTypeStaticText
        CellTypeTime
        CellTypeButton
        CellTypeComboBox
        CellTypePicture
        CellTypeCheckBox
        CellTypeOwnerDrawn
        CellTypeCurrency
        CellTypeNumber
        CellTypePercent
        CellTypeFloat = 14
    End Enum
    ''' <summary>
    ''' ActionActiveCell through ActionInsertRow are 0 to 7, and the values 8 to 10 are skipped.
    ''' ActionReCalc is 11, so ActionVModeRefresh works out to 30. ActionSmartPrint jumps to 32,
    ''' which makes ActionDefault 33 and ActionSortNoIndicator 34.
    ''' </summary>
    Public Enum ActionConstants
        ActionActiveCell
        ActionGotoCell
        ActionSelectBlock
        ActionClear
        ActionDeleteCol
        ActionDeleteRow
        ActionInsertCol
        ActionInsertRow
        ActionReCalc = 11
        ActionClearText
        ActionPrint
        ActionDeselectBlock
        ActionDSave
        ActionSetCellBorder
        ActionAddMultiSelBlock
        ActionGetMultiSelection
        ActionCopyRange
        ActionMoveRange
        ActionSwapRange
        ActionClipboardCopy
        ActionClipboardCut
        ActionClipboardPaste
        ActionSort
        ActionComboClear
        ActionComboRemove
        ActionReset
        ActionSelModeClear
        ActionVModeRefresh
        ActionSmartPrint = 32
        ActionDefault
        ActionSortNoIndicator
    End Enum

    ''' <summary>
    ''' SortByRow is 1 and SortByCol 2; no member has the value 0.
    ''' </summary>
    Public Enum SortByConstants
        SortByRow = 1
        SortByCol
    End Enum

    ''' <summary>
    ''' Each value is its own power of two, so flags combine with Or; PartialMatch Or CaseSensitive
    ''' gives 10.
    ''' </summary>
    Public Enum SearchFlagsConstants
        None = 0
        GreaterOrEqual = 1
        PartialMatch = 2
        Value = 4
        CaseSensitive = 8
        SortedAscending = 16
        SortedDescending = 32
    End Enum
    Private Enum ReportExportType
        mmHTML = 2
    End Enum

    Public Enum PrintTypeConstants
        PrintTypeAll
        PrintTypeCellRange
        PrintTypeCurrentPage
        PrintTypePageRange
    End Enum

    ''' <summary>
    ''' The positions are numbered 1 to 4, so 0 matches no member.
    ''' </summary>
    Public Enum PositionConstants
        PositionUpperLeft = 1
        PositionUpperRight = 2
        PositionLowerLeft = 3
        PositionLowerRight = 4
    End Enum

    ''' <summary>
    ''' BORDER_TYPE_LEFT is implicitly 1, so each side has its own bit; LEFT Or TOP Or RIGHT Or
    ''' BOTTOM gives 15, which is a different value from OUTLINE (16).
    ''' </summary>
    Public Enum BorderTypes
        BORDER_TYPE_NONE
        BORDER_TYPE_LEFT
        BORDER_TYPE_TOP = 2
        BORDER_TYPE_RIGHT = 4
        BORDER_TYPE_BOTTOM = 8
        BORDER_TYPE_OUTLINE = 16
    End Enum

    Public Enum BorderStyles
        BORDER_STYLE_DEFAULT
        BORDER_STYLE_SOLID
        BORDER_STYLE_DASH
        BORDER_STYLE_DOT
        BORDER_STYLE_DASH_DOT
        BORDER_STYLE_DASH_DOT_DOT
        BORDER_STYLE_BLANK
        BORDER_STYLE_FINE_SOLID
        BORDER_STYLE_FINE_DASH
        BORDER_STYLE_FINE_DOT
        BORDER_STYLE_FINE_DASH_DOT
        BORDER_STYLE_FINE_DASH_DOT_DOT
    End Enum

    ''' <summary>
    ''' Event handler signatures: the sender first, then the matching argument class.
    ''' </summary>
    Public Delegate Sub OnBeforeUserSortAction(ByVal eventSender As Object, ByVal eventArgs As SpreadBeforeUserSortArgs)
    Public Delegate Sub OnBlockAction(ByVal eventSender As Object, ByVal eventArgs As SpreadBlockArgs)
    Public Delegate Sub OnColWidthAction(ByVal eventSender As Object, ByVal eventArgs As SpreadColWidthChangeArgs)
    Public Delegate Sub OnComboCloseUpAction(ByVal eventSender As Object, ByVal eventArgs As SpreadComboCloseUpArgs)
    Public Delegate Sub OnComboDropDownAction(ByVal eventSender As Object, ByVal eventArgs As SpreadComboDropDownArgs)
    Public Delegate Sub OnComboSelChangeAction(ByVal eventSender As Object, ByVal eventArgs As SpreadComboSelChangeArgs)
    Public Delegate Sub OnEditChangeAction(ByVal eventSender As Object, ByVal eventArgs As SpreadEditChangeArgs)
    Public Delegate Sub OnEditErrorAction(ByVal eventSender As Object, ByVal eventArgs As SpreadEditErrorArgs)
    Public Delegate Sub OnLeaveCellAction(ByVal eventSender As Object, ByVal eventArgs As SpreadLeaveCellArgs)
    Public Delegate Sub OnLeaveRowAction(ByVal eventSender As Object, ByVal eventArgs As SpreadLeaveRowArgs)
    Public Delegate Sub OnMouseAction(ByVal eventSender As Object, ByVal eventArgs As SpreadMouseClickArgs)
    Public Delegate Sub OnRowHeightChangeAction(ByVal eventSender As Object, ByVal eventArgs As SpreadRowHeightChangeArgs)
    Public Delegate Sub OnTopLeftAction(ByVal eventSender As Object, ByVal eventArgs As SpreadTopLeftChangeArgs)
    ''' <summary>
    ''' Column comes before row, which matches how spreadCtl_EditChange raises CellEditChange.
    ''' </summary>
    Public Delegate Sub DelEditChange(ByVal col As Integer, ByVal row As Integer)
    ''' <summary>
    ''' Holds the last range reported by SelectionChanged, and is Nothing until the first report.
    ''' </summary>
    Private mSelectionRange As Model.CellRange

    ''' <summary>
    ''' Has the same parameters as SetCellBackColor, so that method can be called through this
    ''' delegate.
    ''' </summary>
    Public Delegate Sub SetCellBackColorDel(ByVal RowNo As Integer, ByVal ColNo As Integer, ByRef color As Color)

    ''' <summary>
    ''' Because of On Error Resume Next, a failing statement is skipped and the next one runs. If
    ''' SelectedItem is Nothing, both writes fail, but the position is still copied and both events
    ''' are still raised.
    ''' </summary>
    Private Sub spreadCtl_ComboSelChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs)
        On Error Resume Next
        Dim args As New SpreadComboSelChangeArgs()
        ' The combo case uses the tracked cell miRow/miCol rather than the event position; it
        ' writes the selected item's text to both Value and Text and reports that cell's own
        ' indexes.
        If TypeOf sheet.Cells(miRow, miCol).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
            sheet.Cells(miRow, miCol).Value = (CType(e.EditingControl, FarPoint.Win.FpCombo)).SelectedItem.ToString()

            sheet.Cells(miRow, miCol).Text = (CType(e.EditingControl, FarPoint.Win.FpCombo)).SelectedItem.ToString()
            args.Col = sheet.Cells(miRow, miCol).Column.Index
            args.Row = sheet.Cells(miRow, miCol).Row.Index
        Else
            args.Col = e.Column
            args.Row = e.Row
        End If
        ' ComboSelChange is always raised before Change. Change carries the editor event's
        ' position even when ComboSelChange reported miRow/miCol.
        RaiseEvent ComboSelChange(Me, args)
        Dim ClickArgs As New SpreadMouseClickArgs
        With ClickArgs
            .Col = e.Column
            .Row = e.Row
        End With
        RaiseEvent Change(sender, ClickArgs)
    End Sub

    ''' <summary>
    ''' A cell that is empty after the list closes receives a single space, so its Text is never the
    ''' empty string afterwards; any open editor is then stopped. Errors are ignored.
    ''' </summary>
    Private Sub spreadCtl_ComboCloseUp(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs)
        On Error Resume Next
        If String.IsNullOrEmpty(sheet.Cells(e.Row, e.Column).Text) Then
            sheet.Cells(e.Row, e.Column).Text = " "
        End If
        If Not sheet.Cells(e.Row, e.Column).Editor Is Nothing Then
            sheet.Cells(e.Row, e.Column).Editor.StopEditing()
        End If
    End Sub

    Private Sub spreadCtl_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        mSelectionRange = e.Range
    End Sub

    ''' <summary>
    ''' Returns Nothing if the selection has not changed since the control was created.
    ''' </summary>
    Private Function GetSelection() As Model.CellRange
        Return mSelectionRange
    End Function

    ''' <summary>
    ''' Assigns the value to both the wrapper and the inner grid so the two stay in step; the getter
    ''' reads only the wrapper.
    ''' </summary>
    Public Overloads Property AllowDrop() As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowDrop = Value
            spreadCtl.AllowDrop = Value
        End Set
    End Property

    Private Sub tmrMouseMove_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A tick can still arrive after the timer has been disabled elsewhere; this check stops
        ' that tick from raising a second event.
        If tmrMouseMove.Enabled Then
            tmrMouseMove.Enabled = False
            RaiseEvent MouseMoveEvent(Me, margsMouseMove)
        End If
    End Sub

    Private Sub spreadCtl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Refresh()
    End Sub

    ''' <summary>
    ''' Each time the wrapper becomes visible, the inner grid's Enabled is set again from mbEnabled;
    ''' becoming hidden changes nothing.
    ''' </summary>
    Private Sub MITAREXSpread_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Visible Then
            spreadCtl.Enabled = mbEnabled
        End If
    End Sub

    ''' <summary>
    ''' The getter returns the last value assigned here, not MyBase.Visible, so it can read True
    ''' while a hidden parent keeps the control from showing.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

    Private mbVisible As Boolean

    Private Sub spreadCtl_EditChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs)
        ' EditChange passes Nothing as its arguments, so handlers must not read eventArgs; only
        ' CellEditChange carries the position.
        RaiseEvent EditChange(sender, Nothing)
        RaiseEvent CellEditChange(e.Column, e.Row)
    End Sub

    ''' <summary>
    ''' Only KeyCode and Shift are filled; Row, Col, X and Y stay at -1. Unlike Change, the event
    ''' names this wrapper as its sender.
    ''' </summary>
    Private Sub spreadCtl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim ClickArgs As New SpreadMouseClickArgs
        ClickArgs.KeyCode = e.KeyCode
        If e.Shift Then
            ClickArgs.Shift = ClickArgs.Shift Or SpreadShiftFlags.ShiftKey
        End If
        If e.Alt Then
            ClickArgs.Shift = ClickArgs.Shift Or SpreadShiftFlags.AltKey
        End If
        If e.Control Then
            ClickArgs.Shift = ClickArgs.Shift Or SpreadShiftFlags.ControlKey
        End If
        RaiseEvent KeyUpEvent(Me, ClickArgs)
    End Sub

    ''' <summary>
    ''' The sender is passed through unchanged, and the event is not raised while tmrSprComboTimer
    ''' is enabled.
    ''' </summary>
    Private Sub sheet_CellChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs)
        If Not tmrSprComboTimer.Enabled Then
            Dim ClickArgs As New SpreadMouseClickArgs
            ClickArgs.Col = e.Column
            ClickArgs.Row = e.Row
            RaiseEvent Change(sender, ClickArgs)
        End If
    End Sub

    Private Sub spreadCtl_SubEditorOpening(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.SubEditorOpeningEventArgs)
        ' Cancelling every request means no sub-editor ever opens from a cell.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Copies both the cell being left and the target cell; the handlers cannot cancel the move
    ''' through these arguments.
    ''' </summary>
    Private Sub spreadCtl_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs)
        Dim args As New SpreadLeaveCellArgs()
        args.Col = e.Column
        args.newCol = e.NewColumn
        args.Row = e.Row
        args.newRow = e.NewRow

        RaiseEvent LeaveCell(sender, args)
    End Sub

    Private Sub spreadCtl_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' mbFocused follows the inner grid: it is set True here and False when focus leaves.
        mbFocused = True
    End Sub

    Private Sub spreadCtl_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mbFocused = False
    End Sub

    Private Sub tmrSetActiveCell_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tmrSetActiveCell.Enabled = False
        ' The column is set before the row.
        sheet.ActiveColumnIndex = miColActive
        sheet.ActiveRowIndex = miRowActive
    End Sub

    Private Sub spreadCtl_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs)
        Dim args As New SpreadColWidthChangeArgs()
        ' Col1 is read from the first column reported by the event.
        args.Col1 = DirectCast(e.ColumnList(0), FarPoint.Win.Spread.ColumnWidthChangeExtents).FirstColumn

        ' When several columns are resized together, handlers learn only the first column of the
        ' first extent.
        RaiseEvent ColWidthChange(sender, args)
    End Sub

    ''' <summary>
    ''' FileMode.Create overwrites an existing file. Sheet protection is turned off and the column
    ''' header is made visible before saving, and neither change is undone afterwards.
    ''' </summary>
    Public Sub SaveExcel(ByVal sFile As String)

        Using outputStream = New FileStream(sFile, FileMode.Create, FileAccess.ReadWrite)
            spreadCtl.ActiveSheet.Protect = False
            spreadCtl.ActiveSheet.ColumnHeaderVisible = True
            ' The extension test ignores case, so a name ending in ".XLSX" takes the same
            ' flag set.
            If sFile.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then

                spreadCtl.SaveExcel(outputStream, CType(31, ExcelSaveFlags))
            Else

                ' Every name that does not end in .xlsx, including .xls and names with no
                ' extension, is saved with this second flag set.
                spreadCtl.SaveExcel(outputStream, CType(15, ExcelSaveFlags))

            End If
            outputStream.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Has an effect only when mbRemoteAppWorkaround is True and the editor is a combo; it then
    ''' changes that combo's ControlType while it is open.
    ''' </summary>
    Private Sub spreadCtl_EditModeOn(ByVal sender As Object, ByVal e As System.EventArgs)
        If mbRemoteAppWorkaround Then
            Dim spread As FarPoint.Win.Spread.FpSpread = CType(sender, FarPoint.Win.Spread.FpSpread)
            If TypeOf spread.EditingControl Is FarPoint.Win.FpCombo Then
                CType(spread.EditingControl, FarPoint.Win.FpCombo).ControlType = CType(3, ControlType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears any selection first, then selects one column (index 1) over the rows between the two
    ''' arguments. For example, Row 7 and Row2 3 give a count of 5 starting at row 3; equal rows
    ''' select a single cell.
    ''' </summary>
    Public Sub SelectMultipleRows(ByVal Row As Integer, ByVal Row2 As Integer)
        sheet.ClearSelection()
        Dim intRowCount As Integer
        If Row > Row2 Then
            intRowCount = Row - Row2 + 1
        Else
            intRowCount = Row2 - Row + 1
        End If
        sheet.AddSelection(Math.Min(Row, Row2), 1, intRowCount, 1)
    End Sub

    ''' <summary>
    ''' For the two listed caller names, editing stays on and typing replaces the cell's content.
    ''' spreadCtl_EnterCell reapplies only the permanent mode.
    ''' </summary>
    Private Sub spreadCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If CallingMethodName.Equals("OpenFinancialnfo") OrElse CallingMethodName.Equals("NewFinancialnfo") Then
            spreadCtl.EditModePermanent = True
            spreadCtl.EditModeReplace = True
        End If
    End Sub

    Private Sub spreadCtl_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs)
        If CallingMethodName.Equals("OpenFinancialnfo") OrElse CallingMethodName.Equals("NewFinancialnfo") Then
            spreadCtl.EditModePermanent = True
        End If
    End Sub

    ''' <summary>
    ''' After colouring the cell, it scrolls the first viewport so the top row is RowNo rounded down
    ''' to a multiple of 45: RowNo 100 gives 90, and any RowNo below 45 gives 0. The color argument
    ''' is not changed.
    ''' </summary>
    Public Sub SetCellBackColor(ByVal RowNo As Integer, ByVal ColNo As Integer, ByRef color As Color)
        Me.sheet.Cells(RowNo, ColNo).BackColor = color
        Me.spreadCtl.SetViewportTopRow(0, ((RowNo \ 45)) * 45)
    End Sub

    ''' <summary>
    ''' Sets every cell's back colour to white in one range assignment while layout is suspended,
    ''' then repaints once. Colours set through SetCellBackColor are cleared.
    ''' </summary>
    Public Sub RefreshCellBackColor()
        Me.spreadCtl.SuspendLayout()
        Me.sheet.Cells(0, 0, sheet.Rows.Count - 1, sheet.Columns.Count - 1).BackColor = Color.White
        Me.spreadCtl.ResumeLayout(True)
        Me.spreadCtl.Refresh()
    End Sub

    ''' <summary>
    ''' Resets every cell's fore colour to black, in the same way as RefreshCellBackColor.
    ''' </summary>
    Public Sub RefreshCellForeColor()
        Me.spreadCtl.SuspendLayout()
        Me.sheet.Cells(0, 0, sheet.Rows.Count - 1, sheet.Columns.Count - 1).ForeColor = Color.Black
        Me.spreadCtl.ResumeLayout(True)
        Me.spreadCtl.Refresh()
    End Sub

    ''' <summary>
    ''' Disposes the mouse-move and combo timers and empties moBlockCells when the list exists.
    ''' </summary>
    Private Sub DisposeStyleInfo()
        tmrMouseMove.Dispose()
        tmrSprComboTimer.Dispose()
        If Me.moBlockCells IsNot Nothing Then moBlockCells.Clear()
    End Sub

    Private Sub spreadCtl_TextTipFetch(ByVal sender As Object, ByVal e As TextTipFetchEventArgs)
        If ToolTip Then
            e.ShowTip = True
            ' The tip shows the cell's value, not its formatted text; Convert.ToString turns a
            ' Nothing value into an empty string.
            e.TipText = Convert.ToString(spreadCtl.ActiveSheet.GetValue(e.Row, e.Column))
        Else
            ' The policy in use is kept, and the ToolTip setter restores it when ToolTip
            ' later becomes True.
            If Not mbTipPolicyDisabled Then
                meTipPolicy = spreadCtl.[TextTipPolicy]
                mbTipPolicyDisabled = True
            End If
            spreadCtl.[TextTipPolicy] = FarPoint.Win.Spread.TextTipPolicy.Disabled
        End If
    End Sub

    ''' <summary>
    ''' Draws each selected area with a backward-diagonal hatch of white and black, each with alpha
    ''' 75 out of 255, so the cell content stays visible underneath.
    ''' </summary>
    Public Class SelectionRenderer
        Implements FarPoint.Win.Spread.ISelectionRenderer
        Private mOwner As MITAREXSpread = Nothing

        Public Sub New(ByVal spread As MITAREXSpread)
            mOwner = spread
        End Sub

        Sub PaintSelection(g As Graphics, x As Integer, y As Integer, width As Integer, height As Integer) Implements ISelectionRenderer.PaintSelection
            ' A new brush is created for each paint call and disposed right after the fill.
            Dim myBrush As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.FromArgb(75, Color.White), System.Drawing.Color.FromArgb(75, Color.Black))
            g.FillRectangle(myBrush, x, y, width, height)
            myBrush.Dispose()
        End Sub
    End Class
End Class
