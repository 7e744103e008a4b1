Option Strict On
Imports FarPoint.Win.Spread
Imports System.ComponentModel

''' <summary>
''' Construction of the spread (one sheet in an FpSpread filling the control, handlers joined to
''' the spreadCtl_* and sheet_* methods) and the VB6-style cell addressing: Col and Row pick the
''' cell that properties act on, Col2 and Row2 end the block when BlockMode is on.
''' </summary>
Partial Public Class MITAREXSpread

    Private miCurCol As Integer
    Private miCurRow As Integer
    Private miCurCol2 As Integer
    Private miCurRow2 As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        mshCellBackColors = New Hashtable
        spreadCtl = New FpSpread
        sheet = New SheetView
        tmrSprComboTimer = New System.Windows.Forms.Timer
        tmrMouseMove = New System.Windows.Forms.Timer
        tmrSetActiveCell = New System.Windows.Forms.Timer
        tmrMouseMove.Interval = 100
        tmrSetActiveCell.Interval = 10
        spreadCtl.Dock = DockStyle.Fill
        spreadCtl.Sheets.Add(sheet)
        Controls.Add(spreadCtl)
        mbEnabled = True
        mbVisible = True

        AddHandler spreadCtl.ButtonClicked, AddressOf spreadCtl_ButtonClicked
        AddHandler spreadCtl.CellClick, AddressOf spreadCtl_CellClick
        AddHandler spreadCtl.CellDoubleClick, AddressOf spreadCtl_CellDoubleClick
        AddHandler spreadCtl.MouseMove, AddressOf spreadCtl_MouseMove
        AddHandler spreadCtl.MouseUp, AddressOf NGSpread_MouseUp
        AddHandler spreadCtl.MouseDown, AddressOf NGSpread_MouseDown
        AddHandler spreadCtl.TopChange, AddressOf spreadCtl_TopChange
        AddHandler spreadCtl.DragDrop, AddressOf spreadCtl_DragDrop
        AddHandler spreadCtl.DragOver, AddressOf spreadCtl_DragOver
        AddHandler spreadCtl.KeyDown, AddressOf spreadCtl_KeyDown
        AddHandler spreadCtl.KeyUp, AddressOf spreadCtl_KeyUp
        AddHandler spreadCtl.ComboSelChange, AddressOf spreadCtl_ComboSelChange
        AddHandler spreadCtl.ComboCloseUp, AddressOf spreadCtl_ComboCloseUp
        AddHandler spreadCtl.SelectionChanged, AddressOf spreadCtl_SelectionChanged
        AddHandler spreadCtl.VisibleChanged, AddressOf spreadCtl_VisibleChanged
        AddHandler spreadCtl.EditChange, AddressOf spreadCtl_EditChange
        AddHandler spreadCtl.SubEditorOpening, AddressOf spreadCtl_SubEditorOpening
        AddHandler spreadCtl.LeaveCell, AddressOf spreadCtl_LeaveCell
        AddHandler spreadCtl.Enter, AddressOf spreadCtl_Enter
        AddHandler spreadCtl.Leave, AddressOf spreadCtl_Leave
        AddHandler spreadCtl.ColumnWidthChanged, AddressOf spreadCtl_ColumnWidthChanged
        AddHandler spreadCtl.EditModeOn, AddressOf spreadCtl_EditModeOn
        AddHandler spreadCtl.GotFocus, AddressOf spreadCtl_GotFocus
        AddHandler spreadCtl.EnterCell, AddressOf spreadCtl_EnterCell
        AddHandler spreadCtl.TextTipFetch, AddressOf spreadCtl_TextTipFetch
        AddHandler sheet.CellChanged, AddressOf sheet_CellChanged
        AddHandler tmrMouseMove.Tick, AddressOf tmrMouseMove_Tick
        AddHandler tmrSetActiveCell.Tick, AddressOf tmrSetActiveCell_Tick
        AddHandler Me.VisibleChanged, AddressOf MITAREXSpread_VisibleChanged
    End Sub

    ''' <summary>Mouse button bits of SpreadMouseClickArgs.Button, as VB6 passed them.</summary>
    <Flags>
    Public Enum SpreadMouseButtons
        LeftButton = 1
        RightButton = 2
    End Enum

    ''' <summary>Key bits of SpreadMouseClickArgs.Shift, as VB6 passed them.</summary>
    <Flags>
    Public Enum SpreadShiftFlags
        ShiftKey = 1
        ControlKey = 2
        AltKey = 4
    End Enum

    ''' <summary>A DblClick handler sets this to cancel the spread's own handling of that double-click.</summary>
    Public Property SuppressSpreadDblClick As Boolean

    ''' <summary>Name of the caller that opened the form; two financial forms keep edit mode on.</summary>
    Public Property CallingMethodName As String = String.Empty

    ''' <summary>When on, Col..Col2 and Row..Row2 address a block of cells instead of one cell.</summary>
    Public Property BlockMode As Boolean

    ''' <summary>Column of the current cell; -1 means every column.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Col As Integer
        Get
            Return miCurCol
        End Get
        Set(ByVal Value As Integer)
            miCurCol = Value
        End Set
    End Property

    ''' <summary>Row of the current cell; -1 means every row.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Row As Integer
        Get
            Return miCurRow
        End Get
        Set(ByVal Value As Integer)
            miCurRow = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Col2 As Integer
        Get
            Return miCurCol2
        End Get
        Set(ByVal Value As Integer)
            miCurCol2 = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Row2 As Integer
        Get
            Return miCurRow2
        End Get
        Set(ByVal Value As Integer)
            miCurRow2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The cells a property acts on. -2 takes Col (or Row); -1 takes the whole sheet in that
    ''' direction; in BlockMode the range runs on to Col2 (or Row2).
    ''' </summary>
    Public Function GetSelectedCells(ByVal iCol As Integer, ByVal iRow As Integer) As List(Of Cell)
        If iCol = -2 Then iCol = Col
        If iRow = -2 Then iRow = Row
        Dim iColFrom As Integer = iCol, iColTo As Integer = iCol
        Dim iRowFrom As Integer = iRow, iRowTo As Integer = iRow
        If iCol = -1 Then
            iColFrom = 0
            iColTo = sheet.Columns.Count - 1
        ElseIf BlockMode AndAlso Col2 > iCol Then
            iColTo = Col2
        End If
        If iRow = -1 Then
            iRowFrom = 0
            iRowTo = sheet.Rows.Count - 1
        ElseIf BlockMode AndAlso Row2 > iRow Then
            iRowTo = Row2
        End If
        moBlockCells = New List(Of Cell)
        For r As Integer = iRowFrom To iRowTo
            For c As Integer = iColFrom To iColTo
                moBlockCells.Add(sheet.Cells(r, c))
            Next
        Next
        Return moBlockCells
    End Function

    Private Function GetRowColKey(ByVal iRow As Integer, ByVal iCol As Integer) As String
        Return iRow.ToString() & "," & iCol.ToString()
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        mbInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        mbInitializing = False
        spreadCtl.EndInit()
    End Sub
End Class
