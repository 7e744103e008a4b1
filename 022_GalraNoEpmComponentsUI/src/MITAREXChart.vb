' Wraps the designer-created UltraChart `chrt` in a control whose nested holder classes and enums
' form a chart object model. Callers size the grid with RowCount and ColumnCount, pick a cell with
' Row and Column, then assign Data, which writes that cell of the DataTable `mdt` and rebinds the
' chart. ColumnCount and Column also keep Plot.SeriesCollection growing with the columns. Most
' other properties only store their value. Clicking a data point raises PartSelected, and the
' print link and menu item both print the chart.
Imports System.Data
Imports Infragistics.Win.UltraWinChart

Public Class MITAREXChart
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' InitializeComponent must run first because it creates `chrt`. Assigning it to the WithEvents
    ''' field `mChart` attaches mchart_ChartDataClicked. The holders are built afterwards because
    ''' TitleHolder reads the chart's parent font as it is constructed.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mChart = chrt
        mDataGrid = New DataGridHolder()
        mLegend = New LegendHolder(mChart)
        mTitle = New TitleHolder(mChart)
    End Sub
    ''' <summary>
    ''' Holds title text, visibility, font and location as plain values. Nothing in this class
    ''' writes them back to the chart.
    ''' </summary>
    Public Class TitleHolder
        Public mChart As UltraChart
        Private msTitle As String
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
            ' Requires the chart to already sit in a parent control, since the starting font is
            ' read from mChart.Parent.
            mfnt = mChart.Parent.Font
        End Sub
        ''' <summary>
        ''' Hidden keeps the designer from writing this property into generated code, and
        ''' Browsable(False) keeps it out of the property grid. The same pair recurs on most
        ''' properties below.
        ''' </summary>
        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
        <System.ComponentModel.Browsable(False)> _
        Public Property Text() As String
            Get
                Return msTitle
            End Get
            Set(ByVal Value As String)
                msTitle = Value
            End Set
        End Property
        ''' <summary>
        ''' A new title counts as visible until Visible is set to False.
        ''' </summary>
        Private mbVisible As Boolean = True
        <System.ComponentModel.Browsable(False)> _
        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal Value As Boolean)
                mbVisible = Value
            End Set
        End Property
        Private mfnt As Font
        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
         <System.ComponentModel.Browsable(False)> _
        Public Property Font() As Font
            Get
                Return mfnt
            End Get
            Set(ByVal Value As Font)
                mfnt = Value
            End Set
        End Property
        ''' <summary>
        ''' The location starts at the origin and is only ever replaced through the setter.
        ''' </summary>
        Private mptLoc As New Point(0, 0)
        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
        <System.ComponentModel.Browsable(False)> _
        Public Property Location() As Point
            Get
                Return mptLoc
            End Get
            Set(ByVal Value As Point)
                mptLoc = Value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Size reads and writes the whole chart's font size, not a separate label font, so every
    ''' LabelFont tied to the same chart shares one value.
    ''' </summary>
    Public Class LabelFont
        Public mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
        End Sub

        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
        <System.ComponentModel.Browsable(False)> _
        Public Property Size() As Single
            Get
                Return mChart.Font.Size()
            End Get
            Set(ByVal Value As Single)
                Dim fnt As Font = mChart.Font
                ' Font objects cannot be resized in place, so a new one is built that keeps the
                ' family and style and measures in points. For example, Arial 8 bold set to 10
                ' becomes Arial 10 pt bold.
                mChart.Font = New Font(fnt.FontFamily.Name, Value, fnt.Style, GraphicsUnit.Point)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One series holds one DataPoint per column-growth step it has lived through. ColumnCount and
    ''' Column append these points.
    ''' </summary>
    Public Class Series
        Public mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
        End Sub
        Private mDataPoints As New List(Of DataPoint)
        Public ReadOnly Property DataPoints() As List(Of DataPoint)
            Get
                Return mDataPoints
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Each point owns its own label holder, built on the same chart, plus a brush colour that
    ''' starts black.
    ''' </summary>
    Public Class DataPoint
        Public mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
            mDataPointLabel = New DataPointLabelHolder(chart)
        End Sub
        Private mDataPointLabel As DataPointLabelHolder
        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
         <System.ComponentModel.Browsable(False)> _
        Public Property DataPointLabel() As DataPointLabelHolder
            Get
                Return mDataPointLabel
            End Get
            Set(ByVal Value As DataPointLabelHolder)
                mDataPointLabel = Value
            End Set
        End Property
        Private mBrsh As Brush = New SolidBrush(Color.Black)
        Private mclrBrush As Color = Color.Black
         <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
          <System.ComponentModel.Browsable(False)> _
        Public Property BrushColor() As Color
            Get
                Return mclrBrush
            End Get
            Set(ByVal Value As Color)
                mclrBrush = Value
                ' The old brush is disposed before it is replaced, so each colour change releases
                ' the previous GDI brush. This keeps mBrsh and mclrBrush holding the same colour.
                mBrsh.Dispose()
                mBrsh = New SolidBrush(Value)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Stores label placement, content, line style, format and text as plain values. VTFont hands
    ''' back a LabelFont bound to the same chart, so its Size changes the chart font.
    ''' </summary>
    Public Class DataPointLabelHolder
        Public mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
            mLabelFont = New LabelFont(chart)
        End Sub
        Private mLocationType As VtChLabelLocationType
        Private mComponent As VtChLabelComponent
        Private mLineStyle As VtChLabelLineStyle
        Private mValueFormat As String
        Private mText As String

        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
         <System.ComponentModel.Browsable(False)> _
        Public Property LocationType() As VtChLabelLocationType
            Get
                Return mLocationType
            End Get
            Set(ByVal Value As VtChLabelLocationType)
                mLocationType = Value
            End Set
        End Property
         <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
          <System.ComponentModel.Browsable(False)> _
        Public Property Component() As VtChLabelComponent
            Get
                Return mComponent
            End Get
            Set(ByVal Value As VtChLabelComponent)
                mComponent = Value
            End Set
        End Property
         <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
          <System.ComponentModel.Browsable(False)> _
        Public Property LineStyle() As VtChLabelLineStyle
            Get
                Return mLineStyle
            End Get
            Set(ByVal Value As VtChLabelLineStyle)
                mLineStyle = Value
            End Set
        End Property
         <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
          <System.ComponentModel.Browsable(False)> _
        Public Property ValueFormat() As String
            Get
                Return mValueFormat
            End Get
            Set(ByVal Value As String)
                mValueFormat = Value
            End Set
        End Property
         <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
          <System.ComponentModel.Browsable(False)> _
        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal Value As String)
                mText = Value
            End Set
        End Property

        Private mLabelFont As LabelFont
        Public ReadOnly Property VTFont() As LabelFont
            Get
                Return mLabelFont
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Owns the series list that ColumnCount and Column keep in step with the columns of `mdt`.
    ''' DataSeriesInRow starts True and is only stored.
    ''' </summary>
    Public Class PlotHolder
        Public mChart As UltraChart
        Private mbDataSeriesInRow As Boolean = True
        Private mSeries As New List(Of Series)
        Public ReadOnly Property SeriesCollection() As List(Of Series)
            Get
                Return mSeries
            End Get
        End Property

        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
         <System.ComponentModel.Browsable(False)> _
        Public Property DataSeriesInRow() As Boolean
            Get
                Return mbDataSeriesInRow
            End Get
            Set(ByVal Value As Boolean)
                mbDataSeriesInRow = Value
            End Set
        End Property
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
        End Sub
    End Class
    ''' <summary>
    ''' Size prefers the legend's own font and falls back to the chart font when the legend or its
    ''' font is Nothing. For example, with no legend font and a 9 pt chart font, Size returns 9.
    ''' </summary>
    Public Class LegendFont
        Private mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
        End Sub

        <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
         <System.ComponentModel.Browsable(False)> _
        Public Property Size() As Single
            Get
                Dim fnt As Font = mChart.Font
                If mChart.Legend IsNot Nothing AndAlso mChart.Legend.Font IsNot Nothing Then
                    fnt = mChart.Legend.Font
                End If
                Return fnt.Size
            End Get
            Set(ByVal Value As Single)
                ' When the chart has no legend, setting Size does nothing. Otherwise the new
                ' legend font copies the family and style of whichever font the getter would have
                ' used.
                If mChart.Legend IsNot Nothing Then
                    Dim fnt As Font = mChart.Font
                    If mChart.Legend IsNot Nothing AndAlso mChart.Legend.Font IsNot Nothing Then
                        fnt = mChart.Legend.Font
                    End If
                    mChart.Legend.Font = New Font(fnt.FontFamily.Name, Value, fnt.Style, GraphicsUnit.Point)
                End If
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Groups the legend font wrapper. Only the font size is exposed through it.
    ''' </summary>
    Public Class LegendHolder
        Private mChart As UltraChart
        Public Sub New(ByVal chart As UltraChart)
            mChart = chart
            mLegendFont = New LegendFont(chart)
        End Sub
        Private mLegendFont As LegendFont
        Public ReadOnly Property VTFont() As LegendFont
            Get
                Return mLegendFont
            End Get
        End Property
    End Class
    ''' <summary>
    ''' DeleteRows has an empty body, so calls leave `mdt` and the chart unchanged.
    ''' </summary>
    Public Class DataGridHolder
        Public Sub DeleteRows(ByVal row As Integer, ByVal rowCount As Integer)

        End Sub
    End Class
    ''' <summary>
    ''' Describes what was clicked for PartSelected. The click handler fills Part and puts the data
    ''' column into Index1.
    ''' </summary>
    Public Class ChartPart
        Public Part As VtChPartType
        Public Index1 As Integer
    End Class

    ''' <summary>
    ''' Of these values, only Currency changes axis labels, in FormatAxisX and FormatAxisY.
    ''' </summary>
    Public Enum AxisFormat As Integer
        None = 0
        Number = 1
        Currency = 2
    End Enum

    ''' <summary>
    ''' BarChart and ColumnChart take their numbers from the Infragistics ChartType enum, so
    ''' converting them to that enum gives the matching chart type.
    ''' </summary>
    Public Enum VtChChartType As Integer
        VtChChartType3dDoughnut = 0
        BarChart = Infragistics.UltraChart.Shared.Styles.ChartType.BarChart
        ColumnChart = Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart
    End Enum

    Public Enum VtChLabelComponent As Integer
        VtChLabelComponentValue = 0
        VtChLabelComponentPercent = 1
        VtChLabelComponentSeriesName = 2
    End Enum

    Public Enum VtChLabelLineStyle As Integer
        VtChLabelLineStyleStraight = 0
        VtChLabelLineStyleBent = 1
    End Enum

    Public Enum VtChLabelLocationType As Integer
        VtChLabelLocationTypeOutside = 0
        VtChLabelLocationTypeAbovePoint = 1
    End Enum

    Public Enum VtChPartType As Integer
        VtChPartTypePoint = 0
        VtChPartTypePointLabel = 1
        VtChPartTypeSeries = 2
    End Enum

    ''' <summary>
    ''' Masks e.Button with the right-button flag, but the branch is empty, so mouse-up has no
    ''' effect for any button.
    ''' </summary>
    Private Sub chrt_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chrt.MouseUp
        If CInt(e.Button) And MouseButtons.Right Then
        End If
    End Sub


    ''' <summary>
    ''' The menu item and the print link below both route to PrintChart.
    ''' </summary>
    Private Sub PrintChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintChartToolStripMenuItem.Click
        PrintChart()
    End Sub

    Private Sub llPrint_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPrint.LinkClicked
        PrintChart()
    End Sub

    ''' <summary>
    ''' Places the print link 3 pixels above whichever is higher: the control's bottom or the parent
    ''' form's client bottom. For example, with Height 400, a form bottom at y=350 in control
    ''' coordinates and a 17-pixel link, Top becomes 330.
    ''' </summary>
    Private Sub MITAREXChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim dBottom As Integer = Me.Height
        If Me.ParentForm IsNot Nothing Then
            ' The form's client bottom is mapped to screen coordinates and then into this
            ' control's coordinates. This lets it be compared with Me.Height when the control
            ' extends past the form.
            Dim iFormBottom As Integer = Me.PointToClient(Me.ParentForm.PointToScreen(New Point(0, Me.ParentForm.ClientRectangle.Bottom))).Y
            If iFormBottom < Me.Height Then
                dBottom = iFormBottom
            End If
        End If
        llPrint.Top = dBottom - llPrint.Height - 3
    End Sub

    ''' <summary>
    ''' Both ISupportInitialize methods are empty, so property sets made between them take effect
    ''' immediately and nothing is deferred.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' Plot is the holder whose SeriesCollection ColumnCount and Column clear and extend.
    ''' </summary>
    Private mPlot As New PlotHolder(mChart)
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Plot() As PlotHolder
        Get
            Return mPlot
        End Get
        Set(ByVal Value As PlotHolder)
            mPlot = Value
        End Set
    End Property

#Region "PublicMethods"

    ''' <summary>
    ''' Hands printing to UltraChart.PrintChart on the wrapped chart.
    ''' </summary>
    Public Sub PrintChart()
        mChart.PrintChart()
    End Sub

#End Region

    ''' <summary>
    ''' Starts True and is only stored. The click handler raises PartSelected whatever this holds.
    ''' </summary>
    Private mbAllowSeriesSelection As Boolean = True
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property AllowSeriesSelection() As Boolean
        Get
            Return mbAllowSeriesSelection
        End Get
        Set(ByVal value As Boolean)
            mbAllowSeriesSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only. The setter does not change the wrapped chart's type.
    ''' </summary>
    Private mChartType As VtChChartType
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property ChartType() As VtChChartType
        Get
            Return mChartType
        End Get
        Set(ByVal Value As VtChChartType)
            mChartType = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing table for the chart data. Columns are Double and named by their index ("0", "1", …),
    ''' rows are added by RowCount and Row, and the Data setter binds the table to the chart.
    ''' </summary>
    Private mdt As New DataTable
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Default Public Property ChartData(ByVal row As Integer, ByVal part As Integer) As Single
        Get
            Dim fData As Single
            Single.TryParse(mdt.Rows(row)(part).ToString, fData)
            Return fData
        End Get
        Set(ByVal Value As Single)
        End Set
    End Property

    ''' <summary>
    ''' bCancel is passed ByRef so a handler can set it, but the only raise site ignores it
    ''' afterwards and always passes 0 for mouseFlags.
    ''' </summary>
    Public Event PartSelected(ByVal sender As Object, ByVal selectedPart As ChartPart, ByVal mouseFlags As Short, ByRef bCancel As Boolean)

    Private mLabelComponent As VtChLabelComponent
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property LabelComponent() As VtChLabelComponent
        Get
            Return mLabelComponent
        End Get
        Set(ByVal Value As VtChLabelComponent)
            mLabelComponent = Value
        End Set
    End Property

    '' This property is a stub.
    Private mLabelLineStyle As VtChLabelLineStyle
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property LabelLineStyle() As VtChLabelLineStyle
        Get
            Return mLabelLineStyle
        End Get
        Set(ByVal Value As VtChLabelLineStyle)
            mLabelLineStyle = Value
        End Set
    End Property
    '' This property is a stub.
    Private mLabelLocationType As VtChLabelLocationType
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property LabelLocationType() As VtChLabelLocationType
        Get
            Return mLabelLocationType
        End Get
        Set(ByVal Value As VtChLabelLocationType)
            mLabelLocationType = Value
        End Set
    End Property
    '' This property is a stub.
    Private mDataGrid As DataGridHolder
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DataGrid() As DataGridHolder
        Get
            Return mDataGrid
        End Get
    End Property
    '' This property is a stub.
    Private mLegend As LegendHolder
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Legend() As LegendHolder
        Get
            Return mLegend
        End Get
    End Property

    ''' <summary>
    ''' Starts empty and is only stored. It is not pushed to the chart.
    ''' </summary>
    Private mstrFootnote As String = String.Empty
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property FootnoteText() As String
        Get
            Return mstrFootnote
        End Get
        Set(ByVal Value As String)
            mstrFootnote = Value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to the current Title holder, so replacing Title through its setter also changes
    ''' what TitleText reads and writes.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property TitleText() As String
        Get
            Return mTitle.Text
        End Get
        Set(ByVal Value As String)
            mTitle.Text = Value
        End Set
    End Property
    Private mTitle As TitleHolder
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property Title() As TitleHolder
        Get
            Return mTitle
        End Get
        Set(ByVal Value As TitleHolder)
            mTitle = Value
        End Set
    End Property

    Private miRowCount As Integer
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> _
    Public Property RowCount() As Integer
        Get
            ' The getter reports the table's real row count, not miRowCount.
            Return mdt.Rows.Count
        End Get
        Set(ByVal Value As Integer)
            ' A value no larger than the current count empties the table and refills it with blank
            ' rows, losing all data. A larger value keeps existing rows and appends. For example,
            ' 5 rows set to 3 gives 3 blank rows, while 5 set to 7 keeps 5 and adds 2.
            If Value <= mdt.Rows.Count Then
                mdt.Rows.Clear()
            End If

            ' Kept alongside the table, but nothing here reads it back.
            miRowCount = Value

            Do While mdt.Rows.Count < Value
                Dim dr As DataRow = mdt.NewRow
                mdt.Rows.Add(dr)
            Loop
        End Set
    End Property

    Private miRow As Integer
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Row() As Integer
        Get
            Return miRow
        End Get
        Set(ByVal Value As Integer)
            ' Sets the current row used by Data and grows the table until that index exists. For
            ' example, Value 4 with 2 rows adds rows until there are 5. It never removes rows.
            miRow = Value
            Do While mdt.Rows.Count <= Value
                Dim dr As DataRow = mdt.NewRow
                mdt.Rows.Add(dr)
            Loop
        End Set
    End Property

    Private miColumnCount As Integer
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property ColumnCount() As Integer
        Get
            ' Reports the table's actual column count rather than miColumnCount.
            Dim colcount As Integer = mdt.Columns.Count
            Return colcount
        End Get
        Set(ByVal Value As Integer)
            ' As with RowCount, a value no larger than the current count removes every column and
            ' every series before rebuilding. A larger value keeps the existing ones.
            If Value <= mdt.Columns.Count Then
                mdt.Columns.Clear()
                Plot.SeriesCollection.Clear()
            End If

            miColumnCount = Value

            ' Each pass adds one Double column, adds one series, then gives every series one more
            ' DataPoint. Growing from 0 to 2 leaves the first series with 2 points and the second
            ' with 1.
            Do While mdt.Columns.Count < Value
                mdt.Columns.Add(mdt.Columns.Count.ToString, System.Type.GetType("System.Double"))
                Plot.SeriesCollection.Add(New Series(Me.mChart))
                For Each s As Series In Plot.SeriesCollection
                    Dim dp As New DataPoint(mChart)
                    s.DataPoints.Add(dp)
                Next
            Loop
        End Set
    End Property

    Private miColumn As Integer
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Column() As Integer
        Get
            Return miColumn
        End Get
        Set(ByVal Value As Integer)
            ' Sets the current column used by Data and ColumnLabel, and also overwrites
            ' miColumnCount with the index.
            miColumn = Value

            miColumnCount = Value

            ' Grows the table until index Value exists, using the same column, series and point
            ' steps as ColumnCount. It never removes columns.
            Do While mdt.Columns.Count <= Value
                mdt.Columns.Add(mdt.Columns.Count.ToString, System.Type.GetType("System.Double"))
                Plot.SeriesCollection.Add(New Series(Me.mChart))
                For Each s As Series In Plot.SeriesCollection
                    Dim dp As New DataPoint(mChart)
                    s.DataPoints.Add(dp)
                Next
            Loop
        End Set
    End Property

    ''' <summary>
    ''' ColumnLabelCount represents the number of ColumnLabels
    '''   Meaning:  the number of labels in a series
    ''' For Pie and Bar charts:  1
    ''' For XY charts:  Dependent on chart type and user settings (1 or 2)
    ''' </summary>
    Private miColumnLabelCount As Integer
    ''' <summary>
    ''' Stored only. The ColumnLabel setter places labels by Column, not by these count and index
    ''' values.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property ColumnLabelCount() As Integer
        Get
            Return miColumnLabelCount
        End Get
        Set(ByVal Value As Integer)
            miColumnLabelCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Meaning:  the index of the current label to be assigned to ColumnLabel
    ''' When ColumnLabelIndex = 1 then the server will default to assigning contents of 
    '''   ColumnLabel to the first label (1 out of 1 - bar or pie - or 1 out of 2 - x/y plots)
    ''' When ColumnLabelIndex = 2 then the server will assign contents of ColumnLabel
    '''   to the second label of the series (2 out of 2)
    ''' </summary>
    Private miColumnLabelIndex As Integer
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property ColumnLabelIndex() As Integer
        Get
            Return miColumnLabelIndex
        End Get
        Set(ByVal Value As Integer)
            miColumnLabelIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last value assigned, returned as given rather than read back from the table.
    ''' </summary>
    Private moData As Object
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Data() As Object
        Get
            Return moData
        End Get
        Set(ByVal Value As Object)

            ' Writes into the cell at the current Row and Column, so both indices must exist in
            ' `mdt`. A value that cannot be stored in a Double column throws here, before moData
            ' or the chart change.
            mdt.Rows(Row).Item(Column) = Value

            moData = Value
            ' Each assignment rebinds the whole table, so filling n cells triggers n binds.
            mChart.Data.DataSource() = mdt
            mChart.Data.DataBind()
        End Set
    End Property


    ''' <summary>
    ''' Only Currency writes a label format, a currency-style pattern around the DATA_VALUE token.
    ''' Switching to None or Number later leaves whatever format string is already on the axis.
    ''' </summary>
    Private mafAxisX As AxisFormat = AxisFormat.None
    Public Property FormatAxisX() As AxisFormat
        Get
            Return mafAxisX
        End Get
        Set(ByVal Value As AxisFormat)
            mafAxisX = Value
            If Value = AxisFormat.Currency Then
                chrt.Axis.X.Labels.ItemFormatString = "<DATA_VALUE:$#,###,###,00.##>"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rule as FormatAxisX, applied to the Y axis labels.
    ''' </summary>
    Private mafAxisY As AxisFormat = AxisFormat.None
    Public Property FormatAxisY() As AxisFormat
        Get
            Return mafAxisY
        End Get
        Set(ByVal Value As AxisFormat)
            mafAxisY = Value
            If Value = AxisFormat.Currency Then
                chrt.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:$#,###,###,00.##>"
            End If
        End Set
    End Property

    Private msColumnLabel As String
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
     <System.ComponentModel.Browsable(False)> _
    Public Property ColumnLabel() As String
        Get
            Return msColumnLabel
        End Get
        Set(ByVal Value As String)
            ' Grows the label array with Preserve when Column is past its end, stores the label at
            ' Column, and sends the whole array to the chart. For example, an empty array with
            ' Column 2 becomes three slots, with slots 0 and 1 left as Nothing.
            msColumnLabel = Value
            If maColLabels.Length <= Column Then
                ReDim Preserve maColLabels(Column)

            End If
            maColLabels(Column) = Value
            mChart.Data.SetColumnLabels(maColLabels)
            mChart.Data.GetColumnLabels()(Column) = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared with upper bound -1, so it starts with length 0 and the first ColumnLabel set
    ''' always resizes it.
    ''' </summary>
    Private maColLabels(-1) As String
    ''' <summary>
    ''' Stored only. No row labels are sent to the chart.
    ''' </summary>
    Private msRowLabel As String
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RowLabel() As String
        Get
            Return msRowLabel
        End Get
        Set(ByVal Value As String)
            msRowLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Refers to the same chart as `chrt` once the constructor assigns it. WithEvents lets the
    ''' ChartDataClicked handler below attach through this field.
    ''' </summary>
    Protected WithEvents mChart As UltraChart
    ''' <summary>
    ''' Reports every click as a point part whose Index1 is the clicked data column. The clicked row
    ''' is not passed on.
    ''' </summary>
    Private Sub mchart_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles mChart.ChartDataClicked
        Dim bCancel As Boolean
        Dim selType As New ChartPart
        selType.Part = VtChPartType.VtChPartTypePoint
        selType.Index1 = e.DataColumn
        RaiseEvent PartSelected(Me, selType, 0, bCancel)
    End Sub

End Class
