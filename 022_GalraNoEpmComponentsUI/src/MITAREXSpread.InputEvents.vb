' Turns the spread's raw click, mouse, scroll, drag and key events into the control's own events,
' packing button flags, pointer position, cell indices and modifier flags into
' SpreadMouseClickArgs. Single and double clicks store the cell they hit in miCol and miRow. Mouse
' move drops repeated positions and skips nested calls by using mbProcessing. Mouse up and down
' pass args.Col and args.Row to GetCellFromScreenCoord before raising. TopChange holds a spread
' inside sprlabelbox at its first row, SetCellBorder draws borders on the selected cells, and drag
' events pass straight through.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel

Partial Public Class MITAREXSpread
    Inherits System.Windows.Forms.UserControl

#Region "var declares"
    ''' <summary>
    ''' Column and row of the last clicked cell, set by CellClick outside ReadOnly mode and by every
    ''' double click that does not use the right button.
    ''' </summary>
    Private miCol As Integer
    Private miRow As Integer

    Public Event DragDropBlock As OnMouseAction
    Public Event KeyDownEvent As OnMouseAction
    Public Event KeyUpEvent As OnMouseAction
    Public Event ComboCloseUp As OnComboCloseUpAction
    Public Event BlockSelected As OnBlockAction
    Public Event ColWidthChange As OnColWidthAction
    Public Event LeaveCell As OnLeaveCellAction
    Public Event LeaveRow As OnLeaveRowAction
    Public Event BeforeUserSort As OnBeforeUserSortAction
    Public Event ComboDropDown As OnComboDropDownAction
    Public Event RowHeightChange As OnRowHeightChangeAction
    Public Event EditChange As System.EventHandler
    Public Event CellEditChange As DelEditChange
    Public Event EditError As OnEditErrorAction
    ''' <summary>
    ''' Re-entry flag for spreadCtl_MouseMove: it stays True while MouseMoveEvent runs, so a
    ''' MouseMove that arrives during a handler is ignored.
    ''' </summary>
    Dim mbProcessing As Boolean
    ''' <summary>
    ''' Holds the args of the last mouse move that was raised; they remain after the event has run.
    ''' </summary>
    Private margsMouseMove As SpreadMouseClickArgs
    ''' <summary>
    ''' Last pointer position that was reported. Both start at 0, so a first move to exactly (0,0)
    ''' raises nothing.
    ''' </summary>
    Private miLastX As Int32
    Private miLastY As Int32
#End Region


    Private Sub spreadCtl_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs)
    End Sub

    Private Sub spreadCtl_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        Dim args As New SpreadMouseClickArgs

        ' In ReadOnly mode the stored position is not updated, so the check below tests the
        ' clicked cell itself.
        If sheet.OperationMode <> FarPoint.Win.Spread.OperationMode.ReadOnly Then
            miCol = e.Column
            miRow = e.Row
        End If

        ' ClickEvent fires only for a real cell (row and column both 0 or more) clicked with a
        ' button other than the right one. Header clicks, which have negative indices, are dropped
        ' here, but they still update miCol and miRow above.
        If e.Row >= 0 AndAlso e.Column >= 0 AndAlso e.Button <> Windows.Forms.MouseButtons.Right Then

            If e.Button = Windows.Forms.MouseButtons.Left Then
                args.Button = args.Button Or SpreadMouseButtons.LeftButton
            End If

            If e.Button = Windows.Forms.MouseButtons.Right Then
                args.Button = args.Button Or SpreadMouseButtons.RightButton
            End If

            args.X = e.X
            args.Y = e.Y

            args.Col = e.Column
            args.Row = e.Row

            args.ColumnHeader = e.ColumnHeader

            RaiseEvent ClickEvent(Me, args)

        End If
    End Sub

    Private Sub spreadCtl_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        Dim args As New SpreadMouseClickArgs

        ' Unlike the single click, there is no index check here, so a header double click is
        ' raised and its negative indices are stored in miCol and miRow.
        If e.Button <> Windows.Forms.MouseButtons.Right Then

            If e.Button = Windows.Forms.MouseButtons.Left Then
                args.Button = args.Button Or SpreadMouseButtons.LeftButton
            End If

            If e.Button = Windows.Forms.MouseButtons.Right Then
                args.Button = args.Button Or SpreadMouseButtons.RightButton
            End If

            args.X = e.X
            args.Y = e.Y

            args.Col = e.Column
            args.Row = e.Row

            miCol = e.Column
            miRow = e.Row
            args.ColumnHeader = e.ColumnHeader

            RaiseEvent DblClick(Me, args)
            ' If the flag is True once DblClick handlers return, the spread's own double-click
            ' action is cancelled. The flag is then cleared, so it covers just this one double
            ' click.
            If SuppressSpreadDblClick Then
                e.Cancel = True
                SuppressSpreadDblClick = False
            End If

        End If
    End Sub

    Private Sub spreadCtl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The Finally block clears the flag even if a handler throws. Without it, every later
        ' mouse move would be ignored.
        If mbProcessing = False Then
            mbProcessing = True
            Try
                ' Moves to the same point, such as (10,20) followed again by (10,20), raise
                ' nothing.
                If e.X <> miLastX OrElse e.Y <> miLastY Then
                    miLastX = e.X
                    miLastY = e.Y

                    Dim args As New SpreadMouseClickArgs

                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        args.Button = args.Button Or SpreadMouseButtons.LeftButton
                    End If

                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        args.Button = args.Button Or SpreadMouseButtons.RightButton
                    End If

                    args.X = e.X
                    args.Y = e.Y

                    margsMouseMove = args
                    RaiseEvent MouseMoveEvent(Me, args)
                End If
            Finally
                mbProcessing = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' MyBase.OnMouseUp raises the UserControl's own MouseUp first. After that, the spread-specific
    ''' MouseUpEvent is raised with the cell position.
    ''' </summary>
    Private Sub NGSpread_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim args As New SpreadMouseClickArgs

        If e.Button = Windows.Forms.MouseButtons.Left Then
            args.Button = args.Button Or SpreadMouseButtons.LeftButton
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            args.Button = args.Button Or SpreadMouseButtons.RightButton
        End If

        ' args.Col and args.Row are passed together with the pointer position, so whatever
        ' GetCellFromScreenCoord writes back reaches the handlers.
        Call GetCellFromScreenCoord(args.Col, args.Row, e.X, e.Y)
        args.X = e.X
        args.Y = e.Y

        ' An exception thrown by a MouseUpEvent handler is swallowed here, and mouse processing
        ' carries on. On Error GoTo 0 restores normal error propagation afterwards.
        On Error Resume Next
        RaiseEvent MouseUpEvent(Me, args)
        On Error GoTo 0
    End Sub

    Private Sub NGSpread_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim args As New SpreadMouseClickArgs

        If e.Button = Windows.Forms.MouseButtons.Left Then
            args.Button = args.Button Or SpreadMouseButtons.LeftButton
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            args.Button = args.Button Or SpreadMouseButtons.RightButton
        End If
        Call GetCellFromScreenCoord(args.Col, args.Row, e.X, e.Y)
        args.X = e.X
        args.Y = e.Y

        On Error Resume Next
        RaiseEvent MouseDownEvent(Me, args)
        On Error GoTo 0

        ' A right press raises MouseDownEvent and then RightClick, using the same args object.
        ' ClickType is set to 1, and the cell is looked up again in case a MouseDownEvent handler
        ' changed args.Col or args.Row.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            args.ClickType = 1
            Call GetCellFromScreenCoord(args.Col, args.Row, e.X, e.Y)

            RaiseEvent RightClick(Me, args)
        End If
    End Sub


    Private Sub spreadCtl_TopChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs)
        Dim args As New SpreadTopLeftChangeArgs
        args.newTop = e.NewTop

        ''added this logic as when we auto expand/collapse the topChange event messes up the spread
        ''re-positioning the scroll bar to align the label in both spreads
        Dim sourceSpread As FarPoint.Win.Spread.FpSpread
        sourceSpread = sender
        ' The parent name is compared in lower case. If that spread scrolls to row 5, it is reset
        ' to top row 0 of its first row viewport, and listeners receive newTop 0 instead of 5.
        If sourceSpread.Parent.Name.ToLower = "sprlabelbox" Then
            sourceSpread.SetViewportTopRow(0, 0)
            args.newTop = 0
        End If


        RaiseEvent TopLeftChange(Me, args)
    End Sub

    ''' <summary>
    ''' Gives each cell returned by GetSelectedCells(-2, -2) a line border 1 pixel wide. The flags
    ''' are tested in order: NONE first, then LEFT, TOP, RIGHT, BOTTOM and OUTLINE. The first match
    ''' wins, so LEFT Or TOP draws only the left side.
    ''' </summary>
    Public Sub SetCellBorder(ByVal clr As Color, ByVal bordertype As BorderTypes, ByVal borderstyle As BorderStyles)
        ''cell border color & type can be set using border types
        Dim oneCell As FarPoint.Win.Spread.Cell

        For Each oneCell In GetSelectedCells(-2, -2)
            ' The side flags are reset for each cell. Otherwise a side set for an earlier cell in
            ' the outline case would carry over to later cells.
            Dim bLeft, bRight, bTop, bBottom As Boolean

            bLeft = False
            bRight = False
            bTop = False
            bBottom = False

            If bordertype = BorderTypes.BORDER_TYPE_NONE Then
                oneCell.Border = New FarPoint.Win.EmptyBorder
            ElseIf (bordertype And BorderTypes.BORDER_TYPE_LEFT) = BorderTypes.BORDER_TYPE_LEFT Then
                oneCell.Border = New FarPoint.Win.LineBorder(clr, 1, True, False, False, False)
            ElseIf (bordertype And BorderTypes.BORDER_TYPE_TOP) = BorderTypes.BORDER_TYPE_TOP Then
                oneCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, True, False, False)
            ElseIf (bordertype And BorderTypes.BORDER_TYPE_RIGHT) = BorderTypes.BORDER_TYPE_RIGHT Then
                oneCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, False, True, False)
            ElseIf (bordertype And BorderTypes.BORDER_TYPE_BOTTOM) = BorderTypes.BORDER_TYPE_BOTTOM Then
                oneCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, False, False, True)
            ElseIf (bordertype And BorderTypes.BORDER_TYPE_OUTLINE) = BorderTypes.BORDER_TYPE_OUTLINE Then
                ' Outline draws only the sides that lie on the edge of the block bounded by Row,
                ' Col, Row2 and Col2. For example, with rows 2 to 4 and columns 1 to 3, cell (2,1)
                ' gets top and left, (3,2) gets no sides, and (4,3) gets bottom and right.
                If oneCell.Row.Index = Me.Row Then bTop = True
                If oneCell.Column.Index = Me.Col Then bLeft = True
                If oneCell.Column.Index = Me.Col2 Then bRight = True
                If oneCell.Row.Index = Me.Row2 Then bBottom = True
                oneCell.Border = New FarPoint.Win.LineBorder(clr, 1, bLeft, bTop, bRight, bBottom)
            End If

        Next
        oneCell = Nothing
    End Sub

    Public Event DragDropEvent As System.Windows.Forms.DragEventHandler

    ''' <summary>
    ''' The spread's own sender and DragEventArgs are passed on unchanged, not Me. Handlers can
    ''' therefore set e.Effect directly for the drag in progress.
    ''' </summary>
    Private Sub spreadCtl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        RaiseEvent DragDropEvent(sender, e)
    End Sub

    Public Event DragOverEvent As System.Windows.Forms.DragEventHandler

    Private Sub spreadCtl_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        RaiseEvent DragOverEvent(sender, e)
    End Sub

    ''' <summary>
    ''' Only KeyCode and the modifier flags are filled in, and the mouse fields keep their defaults.
    ''' For example, Ctrl+Shift+A gives KeyCode A and Shift equal to ShiftKey Or ControlKey.
    ''' </summary>
    Private Sub spreadCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim args As New SpreadMouseClickArgs

        args.KeyCode = e.KeyCode
        ' Indicate whether Alt and Shift and / or Control keys were depressed.
        If e.Shift = True Then
            args.Shift = args.Shift Or SpreadShiftFlags.ShiftKey
        End If
        If e.Alt = True Then
            args.Shift = args.Shift Or SpreadShiftFlags.AltKey
        End If
        If e.Control = True Then
            args.Shift = args.Shift Or SpreadShiftFlags.ControlKey
        End If

        RaiseEvent KeyDownEvent(Me, args)
    End Sub

End Class
