' Wraps a FarPoint FpSpread control and its SheetView behind integer and Boolean properties and
' methods, turning numeric codes into Spread settings such as the operation mode, the selection
' policy, scroll bar policies and cursors. Cell back colors are mirrored in a hashtable keyed by
' GetRowColKey. The BackColor setter writes it, the BackColor getter reads it for the current Row
' and Col, and ClearRange removes entries when formatting is cleared. Most Type* setters walk
' GetSelectedCells(-2, -2) and cast each cell's CellType, so the selected cells must already carry
' the matching cell type. EditModePermanent ignores assignments while mbInitializing is True.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GalraNo.Epm.Components.UI.VB6Helper

Partial Public Class MITAREXSpread
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' When True, the EditModePermanent setter discards incoming values, so neither this class nor
    ''' the Spread control changes.
    ''' </summary>
    Private mbInitializing As Boolean
    ''' <summary>
    ''' Maps a GetRowColKey(row, col) string to the Color last assigned to that cell through
    ''' BackColor. The getter calls ContainsKey on it directly, so it must exist before BackColor is
    ''' read.
    ''' </summary>
    Private mshCellBackColors As Hashtable
    ''' <summary>
    ''' Holds whatever code BackColorStyle was given; nothing here applies it to the Spread control.
    ''' </summary>
    Private miBackColorStyle As Integer
    Private miCursorStyle As Integer
    Private miCursorType As Integer
    ''' <summary>
    ''' Keeps the raw code, including values other than 0 and 1 that the setter does not map to a
    ''' Spread mode.
    ''' </summary>
    Private miOperationMode As Integer
    Private miSelectBlockOptions As Integer
    Private mbAutoSize As Boolean
    ''' <summary>
    ''' Backs the read-only Focused property, which shadows the base Control.Focused.
    ''' </summary>
    Private mbFocused As Boolean
    Private mbEditModePermanent As Boolean

    ''' <summary>
    ''' The control itself. The setters below split work between it (cursors, scroll bars, border,
    ''' selection blocks) and the sheet (operation mode, selection policy, clearing, export).
    ''' </summary>
    Friend WithEvents spreadCtl As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sheet As FarPoint.Win.Spread.SheetView

    Public Event RightClick As OnMouseAction
    Public Event MouseMoveEvent As OnMouseAction
    Public Event MouseUpEvent As OnMouseAction
    Public Event MouseDownEvent As OnMouseAction
    Public Event DblClick As OnMouseAction
    Public Event ClickEvent As OnMouseAction
    Public Event Change As OnMouseAction
    Public Event TopLeftChange As OnTopLeftAction
    Public Event ComboSelChange As OnComboSelChangeAction

    ''' <summary>
    ''' Shadows UserControl.BackColor. The getter starts from the active sheet's default style color
    ''' and replaces it with the recorded color of the current cell when Row and Col are both
    ''' non-negative. For example, Row=3 and Col=2 with a color recorded for that cell returns that
    ''' color, while Row=-1 returns the default.
    ''' </summary>
    Public Shadows Property BackColor As Drawing.Color
        Get
            Dim cBackColor As Drawing.Color = spreadCtl.ActiveSheet.DefaultStyle.BackColor
            If (Me.Row >= 0) And (Me.Col >= 0) Then
                Dim skey As String
                skey = GetRowColKey(Me.Row, Me.Col)
                If mshCellBackColors.ContainsKey(skey) Then
                    cBackColor = CType(mshCellBackColors(skey), Drawing.Color)
                End If
            End If
            Return cBackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            Dim scell As Cell
            ' Each selected cell is forced to alpha 255, so a half-transparent color with alpha
            ' 128 is stored opaque. The same opaque value is recorded in the hashtable so the
            ' getter can report it later, replacing any earlier entry for that cell.
            For Each scell In Me.GetSelectedCells(-2, -2)
                scell.BackColor = Drawing.Color.FromArgb(255, Value)
                mshCellBackColors(GetRowColKey(scell.Row.Index, scell.Column.Index)) = scell.BackColor
                scell = Nothing
            Next
            ' Outside block mode the control-wide back color is also changed, not just the
            ' selected cells.
            If Not BlockMode Then
                spreadCtl.BackColor = Drawing.Color.FromArgb(255, Value)
            End If
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BackColorStyle() As Integer
        Get
            BackColorStyle = Me.miBackColorStyle
        End Get
        Set(ByVal Value As Integer)
            Me.miBackColorStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Arguments come in column, row order, while sheet.ClearRange takes row, column and counts. A
    ''' count is 1 unless the end index is greater than the start. For example, iCol=2 and iCol2=5
    ''' give 4 columns (2 through 5), but iCol=5 and iCol2=2 give only column 5.
    ''' </summary>
    Public Sub ClearRange(ByVal iCol As Integer, ByVal iRow As Integer, ByVal iCol2 As Integer, ByVal iRow2 As Integer, ByVal bDataOnly As Boolean)

        Dim iRowCount, iColCount As Integer
        iColCount = 1
        iRowCount = 1
        If iCol2 > iCol Then iColCount = iCol2 - iCol + 1
        If iRow2 > iRow Then iRowCount = iRow2 - iRow + 1
        sheet.ClearRange(iRow, iCol, iRowCount, iColCount, bDataOnly)
        ' Clear the backcolor dictionary, if required.
        If Not bDataOnly Then
            Dim sKey As String = String.Empty
            ' These loops cover exactly the rectangle passed to sheet.ClearRange above.
            For rowNum As Integer = iRow To iRow + iRowCount - 1
                For colNum As Integer = iCol To iCol + iColCount - 1
                    sKey = GetRowColKey(rowNum, colNum)
                    If (mshCellBackColors.ContainsKey(sKey)) Then
                        mshCellBackColors.Remove(sKey)
                    End If
                Next
            Next
        End If
    End Sub

    Public Sub ClearSelection()
        sheet.ClearSelection()
    End Sub

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CursorStyle As Integer
        Get
            CursorStyle = miCursorStyle
        End Get
        Set(ByVal Value As Integer)
            miCursorStyle = Value
            ' Code 2 gives the arrow cursor and any other code gives the default cursor. Only the
            ' Normal cursor type is changed, so a cursor set for LockedCell through Cursor stays
            ' in place.
            If Value = 2 Then
                spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, System.Windows.Forms.Cursors.Arrow)
            Else
                spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, System.Windows.Forms.Cursors.Default)
            End If
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CursorType() As Integer
        Get
            CursorType = miCursorType
        End Get
        Set(ByVal Value As Integer)
            miCursorType = Value
        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property OperationMode() As Integer
        Get
            OperationMode = miOperationMode
        End Get
        Set(ByVal Value As Integer)
            miOperationMode = Value
            ' 0 maps to Normal and 1 to ReadOnly. Any other value is stored and returned by the
            ' getter but leaves the sheet's mode as it was.
            If Value = 0 Then
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            ElseIf Value = 1 Then
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
            End If
        End Set
    End Property

    Public Property SelectBlockOptions() As Integer
        Get
            SelectBlockOptions = Me.miSelectBlockOptions
        End Get
        Set(ByVal Value As Integer)
            ' 0 allows only single selection with no block selection. Every other value, not just
            ' 1, enables range selection of cell blocks. The code is stored after the settings are
            ' applied.
            If Value = 0 Then
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                spreadCtl.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            Else
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                spreadCtl.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
            End If
            miSelectBlockOptions = Value
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ScrollBarExtMode As Boolean
        Get
            ' Only the horizontal policy is checked, so the result is True whenever it is
            ' AsNeeded, whatever the vertical policy is. The setter always changes both policies
            ' together.
            ScrollBarExtMode = spreadCtl.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                spreadCtl.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
                spreadCtl.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded
            Else
                spreadCtl.HorizontalScrollBarPolicy = ScrollBarPolicy.Never
                spreadCtl.VerticalScrollBarPolicy = ScrollBarPolicy.Never
            End If
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property NoBorder() As Boolean
        Get
            ' True only for BorderStyle.None. Setting False always gives FixedSingle, so a Fixed3D
            ' border becomes FixedSingle after a False assignment.
            NoBorder = spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.None
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.None
            Else
                spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            End If
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CtlAutoSize() As Boolean
        Get
            CtlAutoSize = Me.mbAutoSize
        End Get
        Set(ByVal Value As Boolean)
            Me.mbAutoSize = Value
        End Set
    End Property


    ''' <summary>
    ''' Before saving, the sheet's default font is set to the control's font, and the first column
    ''' header row and first row header column are given zero size so that headers take no space.
    ''' These changes stay on the sheet after the export. True is returned once SaveHtml returns,
    ''' and exceptions from saving propagate to the caller.
    ''' </summary>
    Public Function ExportToHTML(ByVal FileName As String, ByVal AppendFlag As Boolean, ByVal LogFile As String) As Boolean

        sheet.DefaultStyle.Font = spreadCtl.Font
        sheet.ColumnHeader.Rows.Item(0).Height = 0
        sheet.RowHeader.Columns.Item(0).Width = 0
        sheet.SaveHtml(FileName)
        Return True

    End Function

    Public Function SaveTabFile(ByVal FileName As String) As Boolean
        ' Writes the sheet as text with rows ending in CR LF and columns separated by tabs,
        ' without headers. Like ExportToHTML, it returns True unless SaveTextFile throws.
        sheet.SaveTextFile(FileName, True, FarPoint.Win.Spread.Model.IncludeHeaders.None, vbCrLf, vbTab, String.Empty)
        Return True
    End Function

    ''' <summary>
    ''' Reports the last visible row and column of the first row and column viewport (index 0),
    ''' written back through the ByRef arguments in Col, Row order.
    ''' </summary>
    Public Sub GetBottomRightCell(ByRef Col As Integer, ByRef Row As Integer)

        Row = spreadCtl.GetViewportBottomRow(0)
        Col = spreadCtl.GetViewportRightColumn(0)

    End Sub

    ''' <summary>
    ''' The setter applies the cursor to the Spread control for both the LockedCell and Normal
    ''' cursor types and then to the base control. The getter returns the base value only.
    ''' </summary>
    Public Overloads Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.LockedCell, Value)
            spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, Value)
            MyBase.Cursor = Value
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EditModeReplace() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeDateCentury() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeSpin() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatMin() As Double
        Get

        End Get
        Set(ByVal Value As Double)
            ' DirectCast requires every selected cell to hold a NumberCellType. Any other cell
            ' type raises InvalidCastException partway through the loop, leaving earlier cells
            ' already changed.
            Dim oCell As Cell
            For Each ocell In Me.GetSelectedCells(-2, -2)
                DirectCast(ocell.CellType, NumberCellType).MinimumValue = Value
            Next
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatMax() As Double
        Get

        End Get
        Set(ByVal Value As Double)
            Dim oCell As Cell
            For Each ocell In Me.GetSelectedCells(-2, -2)
                DirectCast(ocell.CellType, NumberCellType).MaximumValue = Value
            Next
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeNumberMax() As Long
        Get

        End Get
        Set(ByVal Value As Long)
            ' Forwards through TypeFloatMax, widening the Long to Double, so the same
            ' NumberCellType precondition applies.
            TypeFloatMax = Value
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeEditCharSet() As TypeEditCharSetConstants
        Get

        End Get
        Set(ByVal Value As TypeEditCharSetConstants)

        End Set
    End Property

    ''' <summary>
    ''' numChars is used as the mask pattern. Assigning True builds one MaskCellType and assigns
    ''' that single instance to every selected cell. Assigning False does nothing.
    ''' </summary>
    Public Property MaskCellType(ByVal numChars As String) As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Dim maskType As FarPoint.Win.Spread.CellType.MaskCellType = New FarPoint.Win.Spread.CellType.MaskCellType
                maskType.Mask = numChars
                ' Positions not yet typed are shown as spaces.
                maskType.MaskChar = " "c

                Dim scel As Cell
                ' Loop through all the selected cells to set the cell type.
                For Each scel In Me.GetSelectedCells(-2, -2)
                    scel.CellType = maskType
                Next
            End If
        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeNumberSeparator() As String
        Get

            TypeNumberSeparator = String.Empty

        End Get
        Set(ByVal Value As String)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeNumberMin() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            ' Forwards to TypeFloatMin, so the selected cells must be NumberCellType cells.
            TypeFloatMin = Value
        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeNumberDecPlaces() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            ' Forwards to TypeFloatDecimalPlaces with the same NumberCellType requirement.
            TypeFloatDecimalPlaces = Value
        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatSepChar() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatDecimalChar() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatCurrencyChar() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatSeparator() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatMoney() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeFloatDecimalPlaces() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            Dim oCell As Cell
            For Each ocell In Me.GetSelectedCells(-2, -2)
                ' Sets the decimal places on each selected number cell. A non-number cell type
                ' stops the loop with InvalidCastException.
                DirectCast(ocell.CellType, NumberCellType).DecimalPlaces = Value
            Next
        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeDateFormat() As TypeDateFormatConstants
        Get

        End Get
        Set(ByVal Value As TypeDateFormatConstants)

            Dim oCell As Cell

            ' Each selected cell must hold a DateTimeCellType. It receives the fixed user-defined
            ' pattern MM/dd/yyyy with "/" as separator and autocomplete turned off.
            For Each oCell In Me.GetSelectedCells(-2, -2)
                With DirectCast(oCell.CellType, DateTimeCellType)
                    .AutoCompleteMode = AutoCompleteMode.None
                    .DateSeparator = "/"
                    .UserDefinedFormat = "MM/dd/yyyy"
                    .DateTimeFormat = DateTimeFormat.UserDefined
                End With
            Next

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeDateMin() As String
        Get
            TypeDateMin = String.Empty

        End Get
        Set(ByVal Value As String)


            Dim ocell As Cell

            For Each ocell In Me.GetSelectedCells(-2, -2)

                ' CDate parses the string using the current culture. A string it cannot parse
                ' throws InvalidCastException before the current cell is changed.
                DirectCast(ocell.CellType, DateTimeCellType).MinimumDate = CDate(Value)
            Next

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TypeDateMax() As String
        Get
            TypeDateMax = String.Empty

        End Get
        Set(ByVal Value As String)


            Dim ocell As Cell
            For Each ocell In Me.GetSelectedCells(-2, -2)
                ' Parsed the same way as TypeDateMin, so parsing rules and failures match. The
                ' value becomes the upper bound of each selected date cell.
                DirectCast(ocell.CellType, DateTimeCellType).MaximumDate = CDate(Value)
            Next

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelBackColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelForeColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ShadowDark() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ShadowColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FontBold As Boolean
        Get
            ' The setter replaces Font with the result of FontChangeBold, passing in the current
            ' font and the requested flag.
            FontBold = Font.Bold
        End Get
        Set(ByVal Value As Boolean)
            Font = FontChangeBold(Font, Value)
        End Set
    End Property
    Public Property StartingColNumber() As Integer
        Get
            ' The getter always returns 0, and the setter stores nothing.
            Return 0

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    Public Property MoveActiveOnFocus() As Boolean
        Get
            ' The getter always returns True, whatever was assigned.
            Return True

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' Shadows Control.Focused and returns the mbFocused field instead of asking the control for
    ''' its real focus state.
    ''' </summary>
    Public Shadows ReadOnly Property Focused() As Boolean
        Get
            Focused = mbFocused
        End Get
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EditModePermanent() As Boolean
        Get
            EditModePermanent = mbEditModePermanent
        End Get
        Set(ByVal Value As Boolean)
            ' While initializing, the assignment is dropped rather than deferred, so both the
            ' field and the Spread control keep their earlier setting.
            If Not Me.mbInitializing Then
                Me.mbEditModePermanent = Value
                spreadCtl.EditModePermanent = Value
            End If
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FontName() As String
        Get
            FontName = Font.Name
        End Get
        Set(ByVal Value As String)
            ' The new font is built from the name and the current size only, so style flags such
            ' as bold or underline are not carried over.
            Font = New Drawing.Font(Value, Font.Size)
        End Set
    End Property

<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FontUnderline As Boolean
        Get
            FontUnderline = Font.Underline
        End Get
        Set(ByVal Value As Boolean)
            ' Like FontBold, this replaces Font with a new font from the helper, passing in the
            ' current font and the flag.
            Font = FontChangeUnderLine(Font, Value)
        End Set
    End Property

    Public Sub ShowCell(ByVal Row As Integer, ByVal Col As Integer, ByVal Pos As Integer)


        ' Scrolls viewport (0, 0) so that the given cell is centered both vertically and
        ' horizontally.
        spreadCtl.ShowCell(0, 0, Row, Col, FarPoint.Win.Spread.VerticalPosition.Center, FarPoint.Win.Spread.HorizontalPosition.Center)

    End Sub

    Public Sub SetSelection(ByVal iCol1 As Integer, ByVal iRow1 As Integer, ByVal iCol2 As Integer, ByVal iRow2 As Integer)

    End Sub

    ''' <summary>
    ''' First tries viewport (0, 0). If the pixel does not fall on a cell there (Row &lt; 0), it
    ''' retries with the root workbook's active row and column viewport indexes. If the second
    ''' lookup also misses, the negative indexes are passed back to the caller.
    ''' </summary>
    Public Sub GetCellFromScreenCoord(ByRef Col As Integer, ByRef Row As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim crPoint As FarPoint.Win.Spread.Model.CellRange
        crPoint = spreadCtl.GetCellFromPixel(0, 0, x, y)
        If crPoint.Row < 0 Then
            Dim oView As FarPoint.Win.Spread.SpreadView
            oView = spreadCtl.GetRootWorkbook()
            Dim iRowIndex, iColIndex As Integer
            iRowIndex = oView.GetActiveRowViewportIndex
            iColIndex = oView.GetActiveColumnViewportIndex
            crPoint = spreadCtl.GetCellFromPixel(iRowIndex, iColIndex, x, y)
        End If
        Col = crPoint.Column
        Row = crPoint.Row

    End Sub

    ''' <summary>
    ''' Measures the cell's rectangle in the active viewport of the root workbook and returns it
    ''' through the ByRef arguments.
    ''' </summary>
    Public Function GetCellPos(ByVal Col As Integer, ByVal Row As Integer, ByRef x As Integer, ByRef y As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        Dim oView As FarPoint.Win.Spread.SpreadView
        oView = spreadCtl.GetRootWorkbook()
        Dim iRowIndex, iColIndex As Integer
        iRowIndex = oView.GetActiveRowViewportIndex
        iColIndex = oView.GetActiveColumnViewportIndex
        Dim rcSize As Drawing.Rectangle
        rcSize = oView.GetCellRectangle(iRowIndex, iColIndex, Row, Col)
        x = rcSize.Left
        y = rcSize.Top
        Width = rcSize.Width
        Height = rcSize.Height
        ' A rectangle with zero position and zero size is treated as meaning the cell has no
        ' position, so False is returned. Any other rectangle returns True.
        If x = 0 And y = 0 And Width = 0 And Height = 0 Then
            GetCellPos = False
        Else
            GetCellPos = True
        End If

    End Function
End Class
