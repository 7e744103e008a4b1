' Hosts an Infragistics UltraChart (chartPie) inside a user control. It binds a DataSet to pie,
' doughnut, funnel or axis-based charts, shows the same table in a grid, and passes the chart's
' click and mouse events on to the host. Callers set DataSeries, PieDataColumn, RowLabelColumn or
' RowLabels, LabelFormatString and ToolTipColumn, then call SetPieSeries. Most of those setters
' only store a field, so nothing appears until SetPieSeries binds the data, picks label templates
' for the current chart type and fills the grid. mdsData is shared by SetPieSeries, FillListBox
' and the tooltip handler, and the grid and tooltip read only its first table.
Imports System.Drawing.Printing

Public Class TALBETRAPieChart
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised from the chart's Click handler, with the inner chart as sender.
    ''' </summary>
    Public Event ChartClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' These are raised from the matching chartPie handlers near the end of the class, so the host
    ''' sees mouse activity over the inner chart under these names. MouseLeave carries no arguments.
    ''' </summary>
    Public Event MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseLeave()
    Public Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

    ''' <summary>
    ''' Bound whole to the chart in SetPieSeries. The grid and the tooltip handler read only
    ''' Tables(0).
    ''' </summary>
    Private mdsData As DataSet
    Private mbLoading As Boolean
    ''' <summary>
    ''' Indices 0, 1 and 2 keep the X, Y and Z rotations last set through ChartXRotation,
    ''' ChartYRotation and ChartZRotation, so their getters can report them.
    ''' </summary>
    Private maiAxis(3) As Single
    Private miChartType As Integer
    ''' <summary>
    ''' The stored column is pushed to the chart only in SetPieSeries.
    ''' </summary>
    Private miRowLabelColumn As Integer
    ''' <summary>
    ''' Values of 0 or below make SetPieSeries fall back to column 1.
    ''' </summary>
    Private miPieDataColumn As Integer
    ''' <summary>
    ''' When this is not Nothing, SetPieSeries hands these labels to the chart instead of reading
    ''' the row-label column.
    ''' </summary>
    Private msRowLabels() As String
    ''' <summary>
    ''' Number format placed inside the &lt;DATA_VALUE:...&gt; label tokens. Len treats Nothing as
    ''' 0, so an unset format falls back to "#".
    ''' </summary>
    Private msLabelFormat As String
    ''' <summary>
    ''' A value of 0 or below turns tooltips off in DataItemOver.
    ''' </summary>
    Private miTooltipColumn As Integer
    Private miLabelFormatType As Integer
    Private msHiddenColumns As String

    Public Property RowLabels() As String()
        Get
            Return msRowLabels
        End Get
        Set(ByVal value As String())
            msRowLabels = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reads the chart's current row-label column, while the setter only stores
    ''' miRowLabelColumn until SetPieSeries applies it.
    ''' </summary>
    Public Property RowLabelColumn() As Integer
        Get
            Return Me.chartPie.Data.RowLabelsColumn
        End Get
        Set(ByVal value As Integer)
            miRowLabelColumn = value
        End Set
    End Property
    Public Property PieDataColumn() As Integer
        Get
            Return miPieDataColumn
        End Get
        Set(ByVal value As Integer)
            miPieDataColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Hides each listed column on the chart as soon as it is assigned. The list is not kept, so it
    ''' cannot be read back.
    ''' </summary>
    Public WriteOnly Property ExcludeColumns() As Integer()
        Set(ByVal faiCols() As Integer)
            ToggleChartColumns(faiCols)
        End Set
    End Property

    Private Sub ToggleChartColumns(ByVal aiCols() As Integer)
        ' Any failure is swallowed, including a Nothing array, where UBound throws. If an index
        ' fails partway through, the earlier columns stay hidden and Update is skipped.
        Try
            Dim iIndex As Integer
            For iIndex = 0 To UBound(aiCols)
                Me.chartPie.Data.IncludeColumn(aiCols(iIndex), False)
            Next
            chartPie.Update()
        Catch oEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the 2D and 3D pie label templates only when a custom format is set. With an empty
    ''' format the existing labels stay as they are. Errors are shown in a message box titled
    ''' "LoadChart".
    ''' </summary>
    Private Sub ApplyAxisFormatting()
        On Error GoTo eh
        With Me.chartPie
            If Len(msLabelFormat) > 0 Then
                .PieChart.Labels.Format = CType(5, Infragistics.UltraChart.Shared.Styles.PieLabelFormat)
                ' With msLabelFormat "0.00", the value token becomes <DATA_VALUE:0.00>, so the
                ' value is shown with two decimals, followed by the percentage rounded to a whole
                ' number.
                .PieChart.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                .PieChart3D.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
            End If
        End With
        Exit Sub
eh:
        MsgBox(Err, MsgBoxStyle.Critical, "LoadChart")
    End Sub

    Public Property LabelFormatString() As String
        Get
            Return msLabelFormat
        End Get
        Set(ByVal value As String)
            msLabelFormat = value
        End Set
    End Property
    Public Property LabelFormatType() As Integer
        Get
            Return miLabelFormatType
        End Get
        Set(ByVal value As Integer)
            miLabelFormatType = value
            ' The integer is cast straight to the library's PieLabelFormat enum, so it must be one
            ' of that enum's values. Only the 2D pie's labels are changed here.
            Me.chartPie.PieChart.Labels.Format = CType(value, Infragistics.UltraChart.Shared.Styles.PieLabelFormat)
        End Set
    End Property
    Public Property ToolTipColumn() As Integer
        Get
            Return miTooltipColumn
        End Get
        Set(ByVal value As Integer)
            miTooltipColumn = value
        End Set
    End Property

    ''' <summary>
    ''' The setter casts the integer to the library's ChartType and reapplies the pie label format.
    ''' It then calls Update and Refresh so the new type is drawn at once. EmptyChartText is what
    ''' the chart shows when it cannot draw the data as that type.
    ''' </summary>
    Public Property ChartType() As Integer
        Get
            Return Me.chartPie.ChartType
        End Get
        Set(ByVal value As Integer)
            Me.chartPie.ChartType = CType(value, Infragistics.UltraChart.Shared.Styles.ChartType)
            Me.chartPie.EmptyChartText = "No chart data or chart type is unsupported for this data set."
            Me.ApplyAxisFormatting()
            Me.chartPie.Update()
            Me.chartPie.Refresh()
        End Set
    End Property
    Public Property HiddenColumns() As String
        Get
            Return Me.msHiddenColumns
        End Get
        Set(ByVal value As String)
            Me.msHiddenColumns = value
        End Set
    End Property
    ''' <summary>
    ''' False leaves all rotations untouched. True sets 135, 0 and 0 through the rotation
    ''' properties, so maiAxis and the chart stay in step.
    ''' </summary>
    Public Sub ChartDefaultAxisEnabled(ByVal bValue As Boolean)
        If bValue Then
            Me.ChartXRotation = 135
            Me.ChartYRotation = 0
            Me.ChartZRotation = 0
        End If
    End Sub

    Public Property ChartZoom() As Single
        Get
            Return Me.chartPie.Transform3D.Scale
        End Get
        Set(ByVal value As Single)
            ' Zero or negative values are ignored, so the previous scale is kept.
            If value > 0 Then
                Me.chartPie.Transform3D.Scale = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' 4 serves as the no-legend code in both directions. The getter returns 4 whenever the legend
    ''' is hidden, whatever location is stored. Any other value is cast to LegendLocation and makes
    ''' the legend visible.
    ''' </summary>
    Public Property ChartLegend() As Integer
        Get
            If Me.chartPie.Legend.Visible = False Then
                'winchart control has no value setting for no legend
                Return 4
            Else
                Return Me.chartPie.Legend.Location
            End If
        End Get
        Set(ByVal value As Integer)
            If value = 4 Then '== no legend ==
                Me.chartPie.Legend.Visible = False
            Else
                Me.chartPie.Legend.Visible = True
                Me.chartPie.Legend.Location = CType(value, Infragistics.UltraChart.Shared.Styles.LegendLocation)
            End If
        End Set
    End Property

    Public Property ChartLegendVisible() As Boolean
        Get
            Return Me.chartPie.Legend.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.chartPie.Legend.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the stored copy first, then the chart. Rotate, ChartRotate and
    ''' ChartDefaultAxisEnabled(False) do not touch maiAxis, so after Rotate or ChartRotate these
    ''' getters can differ from the chart.
    ''' </summary>
    Public Property ChartXRotation() As Single
        Get
            Return maiAxis(0)
        End Get
        Set(ByVal value As Single)
            maiAxis(0) = value
            Me.chartPie.Transform3D.XRotation = maiAxis(0)
        End Set
    End Property
    Public Property ChartYRotation() As Single
        Get
            Return maiAxis(1)
        End Get
        Set(ByVal value As Single)
            maiAxis(1) = value
            Me.chartPie.Transform3D.YRotation = maiAxis(1)
        End Set
    End Property
    Public Property ChartZRotation() As Single
        Get
            Return maiAxis(2)
        End Get
        Set(ByVal value As Single)
            maiAxis(2) = value
            Me.chartPie.Transform3D.ZRotation = maiAxis(2)
        End Set
    End Property

    Public Sub ChartTitleTop(ByVal sValue As String)
        Me.chartPie.TitleTop.Text = sValue
    End Sub
    Public Property ChartTitleTopFont() As Font
        Get
            Return Me.chartPie.TitleTop.Font
        End Get
        Set(ByVal value As Font)
            Me.chartPie.TitleTop.Font = value
        End Set
    End Property
    Public Property ChartTitleTopAlignment() As StringAlignment
        Get
            Return Me.chartPie.TitleTop.HorizontalAlign
        End Get
        Set(ByVal value As StringAlignment)
            Me.chartPie.TitleTop.HorizontalAlign = value
        End Set
    End Property
    Public Sub ChartTitleBottom(ByVal sValue As String)
        Me.chartPie.TitleBottom.Text = sValue
    End Sub
    Public Property ChartTitleBottomFont() As Font
        Get
            Return Me.chartPie.TitleBottom.Font
        End Get
        Set(ByVal value As Font)
            Me.chartPie.TitleBottom.Font = value
        End Set
    End Property
    Public Property ChartTitleBottomAlignment() As StringAlignment
        Get
            Return Me.chartPie.TitleBottom.HorizontalAlign
        End Get
        Set(ByVal value As StringAlignment)
            Me.chartPie.TitleBottom.HorizontalAlign = value
        End Set
    End Property
    Public Property WaitPicture() As Image
        Get
            Return Me.picWait.Image
        End Get
        Set(ByVal value As Image)
            Me.picWait.Image = value
        End Set
    End Property
    Public Property DataSeries() As DataSet
        Get
            Return Me.mdsData
        End Get
        Set(ByVal value As DataSet)
            Me.mdsData = value
        End Set
    End Property
    ''' <summary>
    ''' While true, the picLoading image is shown above sibling controls. When false it is hidden
    ''' and pushed behind them.
    ''' </summary>
    Public Property Loading() As Boolean
        'retrieve current state
        Get
            Return Me.mbLoading
        End Get
        'set current state
        Set(ByVal value As Boolean)
            Me.mbLoading = value
            Me.picLoading.Visible = Me.mbLoading
            If Me.mbLoading = True Then
                Me.picLoading.BringToFront()
            Else
                Me.picLoading.SendToBack()
            End If
        End Set
    End Property
    Public Property ToggleWaitPicture() As Boolean
        Get
            Return Me.picWait.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.picWait.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Counts rows in the first table when the chart is bound to a DataSet, and otherwise counts
    ''' the chart's own Series collection. For example, a bound set whose first table has 5 rows
    ''' gives 5. Any exception, such as a DataSet with no tables, leaves dsCount at its default of
    ''' 0.
    ''' </summary>
    Public ReadOnly Property SeriesCount() As Integer
        Get
            Dim dsCount As Integer
            Try
                Dim ds As DataSet = CType(Me.chartPie.DataSource, DataSet)
                If ds Is Nothing Then
                    dsCount = Me.chartPie.Series.Count
                Else
                    dsCount = ds.Tables(0).Rows.Count
                End If
            Catch
            End Try
            Return dsCount
        End Get
    End Property
    ''' <summary>
    ''' Sets only the chart's Z rotation. maiAxis is not updated, so ChartZRotation keeps its
    ''' previous value.
    ''' </summary>
    Public Sub ChartRotate(Optional ByVal iZorder As Integer = 0)
        chartPie.Transform3D.ZRotation = iZorder
    End Sub


    ''' <summary>
    ''' Both the getter and the setter first set ModelStyle to style value 4, so even reading the
    ''' palette changes the chart's color model. The setter then redraws the chart.
    ''' </summary>
    Public Property ChartColor() As System.Drawing.Color()
        Get
            Me.chartPie.ColorModel.ModelStyle = CType(4, Infragistics.UltraChart.Shared.Styles.ColorModels)
            Return Me.chartPie.ColorModel.CustomPalette
        End Get
        Set(ByVal value As System.Drawing.Color())
            Me.chartPie.ColorModel.ModelStyle = CType(4, Infragistics.UltraChart.Shared.Styles.ColorModels)
            Me.chartPie.ColorModel.CustomPalette = (value)
            Me.chartPie.Refresh()

        End Set
    End Property
    ''' <summary>
    ''' The axis name must match "X", "Y" or "Z". Any other string changes nothing. maiAxis is not
    ''' updated here.
    ''' </summary>
    Public Sub Rotate(ByVal sAxis As String, ByVal iValue As Integer)
        Select Case sAxis
            Case "Z"
                Me.chartPie.Transform3D.ZRotation = iValue
            Case "Y"
                Me.chartPie.Transform3D.YRotation = iValue
            Case "X"
                Me.chartPie.Transform3D.XRotation = iValue
        End Select
    End Sub
    ''' <summary>
    ''' Matches the six codes, 1 to 6, that ToggleCharts maps to chart types.
    ''' </summary>
    Public ReadOnly Property MaxChartTypes() As Integer
        Get
            Return 6
        End Get
    End Property
    ''' <summary>
    ''' Codes 1 to 6 choose the 3D or 2D doughnut, pie or funnel. Any value below 7 also brings the
    ''' chart to the front. Other codes leave the type unchanged, and any exception is swallowed.
    ''' Unlike the ChartType property, this neither reapplies label formats nor redraws.
    ''' </summary>
    Public Sub ToggleCharts(ByVal iChartType As Integer)
        Try
            If iChartType < 7 Then
                Me.chartPie.BringToFront()
            End If
            Select Case iChartType
                Case 1  'pie_doughnut3d
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                Case 2  'pie_doughnut
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                Case 3  'pie_3d
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                Case 4  'pie_2d
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                Case 5  'pie_funnel3d
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart3D
                Case 6  'pie_funnel
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart

            End Select
        Catch oEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The main load step, to be called after DataSeries and the column and format properties are
    ''' set. The value column is set before DataBind. Label templates are then chosen from the
    ''' current ChartType, after which row labels, the grid and a refresh follow. Any error shows a
    ''' "bad chart data" message box, skipping the steps after it.
    ''' </summary>
    Public Sub SetPieSeries()
        Try

            With Me.chartPie
                ' For example, PieDataColumn 0 or -1 gives ColumnIndex 1, and PieDataColumn 3
                ' gives 3.
                If Me.miPieDataColumn > 0 Then
                    .PieChart.ColumnIndex = Me.miPieDataColumn
                Else
                    .PieChart.ColumnIndex = 1
                End If
                ' A Nothing DataSet hides the chart but is still assigned and bound below.
                If Me.mdsData Is Nothing Then
                    Me.chartPie.Visible = False
                Else
                    Me.chartPie.Visible = True
                End If
                .DataSource = Me.mdsData
                .DataBind()
                Dim sFormat As String
                Dim sLabels As String
                Dim sTicks As String
                ' The combined item, value and percent template used by the pie-like types. Axis
                ' chart types replace it with a value-only format in the next block.
                If Len(Me.msLabelFormat) > 0 Then
                    sFormat = "<ITEM_LABEL>: <DATA_VALUE:" & Me.msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                Else
                    sFormat = "<ITEM_LABEL>: <DATA_VALUE:#> (<PERCENT_VALUE:#>%)"
                End If

                ' Axis-based types get item labels on the Z axis and values on the X axis. Each
                ' pie-like type gets the combined template on its own label settings. Any type not
                ' listed keeps its labels unchanged.
                Select Case Me.chartPie.ChartType
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.BarChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.LineChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.StackBarChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.StackLineChart,
                    CType(38, Infragistics.UltraChart.Shared.Styles.ChartType),
                    CType(39, Infragistics.UltraChart.Shared.Styles.ChartType)
                        sLabels = "<ITEM_LABEL>: "
                        If Len(Me.msLabelFormat) > 0 Then
                            sFormat = "<DATA_VALUE:" & Me.msLabelFormat & ">"
                        Else
                            sFormat = "<DATA_VALUE:#>"
                        End If
                        With Me.chartPie.Axis
                            ' ItemFormat is set to value 4 on each axis before its
                            ' ItemFormatString is assigned. ResetVisible then returns label
                            ' visibility to the chart's default.
                            .X.Labels.ItemFormat = CType(4, Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat)

                            .Z.Labels.ItemFormat = CType(4, Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat)

                            .X.Labels.ItemFormatString = sFormat
                            .Z.Labels.ItemFormatString = sLabels
                            .X.Labels.ResetVisible()
                            .Z.Labels.ResetVisible()
                        End With

                    ' Area types also format the Y-axis tick labels. sTicks is built the same way
                    ' as sFormat.
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.AreaChart,
                    Infragistics.UltraChart.Shared.Styles.ChartType.StackAreaChart
                        sLabels = "<ITEM_LABEL>: "
                        If Len(Me.msLabelFormat) > 0 Then
                            sFormat = "<DATA_VALUE:" & Me.msLabelFormat & ">"
                        Else
                            sFormat = "<DATA_VALUE:#>"
                        End If
                        If Len(Me.msLabelFormat) > 0 Then
                            sTicks = "<DATA_VALUE:" & Me.msLabelFormat & ">"
                        Else
                            sTicks = "<DATA_VALUE:#>"
                        End If
                        With Me.chartPie.Axis
                            .X.Labels.ItemFormat = CType(4, Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat)
                            .Z.Labels.ItemFormat = CType(4, Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat)
                            .Y.Labels.ItemFormat = CType(4, Infragistics.UltraChart.Shared.Styles.AxisItemLabelFormat)
                            .X.Labels.ItemFormatString = sFormat
                            .Z.Labels.ItemFormatString = sLabels
                            .Y.Labels.ItemFormatString = sTicks

                            .X.Labels.ResetVisible()
                            .Z.Labels.ResetVisible()
                            .Y.Labels.ResetVisible()
                        End With

                    Case Infragistics.UltraChart.Shared.Styles.ChartType.ConeChart3D

                        Me.chartPie.ConeChart3D.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                        Me.chartPie.DoughnutChart.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                        Me.chartPie.DoughnutChart3D.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart
                        Me.chartPie.FunnelChart.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart3D
                        Me.chartPie.FunnelChart3D.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                        Me.chartPie.PieChart.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                        Me.chartPie.PieChart3D.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PyramidChart
                        Me.chartPie.PyramidChart.Labels.FormatString = sFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PyramidChart3D
                        Me.chartPie.PyramidChart3D.Labels.FormatString = sFormat
                End Select
                ' The column is assigned before the branch, so it is set even when explicit labels
                ' are used.
                Me.chartPie.Data.RowLabelsColumn = Me.miRowLabelColumn
                ' Explicit RowLabels take precedence. Only when none are given does the chart read
                ' labels from the column.
                If Me.msRowLabels Is Nothing Then
                    Me.chartPie.Data.UseRowLabelsColumn = True
                    Me.chartPie.Data.RowLabelsColumn = Me.miRowLabelColumn

                Else
                    Me.chartPie.Data.SetRowLabels(Me.msRowLabels)
                End If
            End With

            Me.FillListBox()
            Me.chartPie.Refresh()

        Catch
            MsgBox("bad chart data: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' When called from a non-UI thread, it re-invokes itself on the control's thread and returns.
    ''' A Nothing DataSet or one with no tables leaves the grid untouched. Errors show a message box
    ''' naming the class and method.
    ''' </summary>
    Public Sub FillListBox()
        On Error GoTo eh
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf FillListBox))
            Return
        End If

        If mdsData Is Nothing OrElse Not mdsData.Tables.Count > 0 Then Exit Sub

        Me.dgData.DataSource = mdsData
        ' DataTable.ToString returns TableName, so the grid shows the first table by name.
        Me.dgData.DataMember = Me.mdsData.Tables(0).ToString
        Me.dgData.Update()
        Exit Sub
eh:
        MsgBox(Err.Description & TypeName(Me) & "FillListBox", MsgBoxStyle.Exclamation)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Event ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs)
    Private Sub chartPie_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.ChartDataClicked
        RaiseEvent ChartDataClicked(sender, e)
    End Sub
    ''' <summary>
    ''' Double-clicking a data item toggles breaking the slices apart.
    ''' </summary>
    Private Sub chartPie_ChartDataDoubleClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.ChartDataDoubleClicked
        SplitPieChart()
    End Sub

    Private Sub chartPie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chartPie.Click
        RaiseEvent ChartClicked(sender, e)
    End Sub

    Private Sub chartPie_DataItemOut(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOut
        ' Any error while hiding the tooltip is ignored.
        Try
            ttMain.Hide(Nothing)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Shows the hovered row's label and the value from the tooltip column, for example "East:
    ''' 1200". e.DataRow is used as a row index into Tables(0), so chart rows and table rows are
    ''' assumed to line up. Any lookup error is ignored and the tooltip is left as it was.
    ''' </summary>
    Private Sub chartPie_DataItemOver(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOver
        Try
            With Me.ttMain
                If Me.miTooltipColumn > 0 Then
                    .SetToolTip(Me.chartPie, e.RowLabel & ": " & mdsData.Tables(0).Rows(e.DataRow).Item(Me.miTooltipColumn).ToString)
                End If

            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the chart's message for data it cannot draw.
    ''' </summary>
    Private Sub chartPie_InvalidDataReceived(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataInvalidEventArgs) Handles chartPie.InvalidDataReceived
        e.Text = "No data exists, please modify your filter criteria."
    End Sub
    Private Sub chartPie_MouseLeave1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chartPie.MouseLeave
        RaiseEvent MouseLeave()
    End Sub
    Private Sub chartPie_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartPie.MouseMove

        RaiseEvent MouseMove(sender, e)
    End Sub
    ''' <summary>
    ''' Prints the chart with the given printer and page settings.
    ''' </summary>
    Public Sub PrintChart(ByVal oPrinter As System.Drawing.Printing.PrinterSettings, ByVal oPage As PageSettings)
        Me.chartPie.PrintChart(oPrinter, oPage)
    End Sub
    ''' <summary>
    ''' Sets the thickness of the chart's border.
    ''' </summary>
    Public Sub SetBorder(ByVal iThickness As Integer)
        Me.chartPie.Border.Thickness = iThickness
    End Sub

    Private Sub chartPie_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartPie.MouseUp
        RaiseEvent MouseUp(sender, e)
    End Sub


    Public Sub ChartCopy()
        ' Copies the chart to the clipboard.
        Me.chartPie.CopyToClipboard()
    End Sub
    Public Sub ChartPaste()
        ' On Error Resume Next discards any failure of the cast below. In that case chartPie keeps
        ' its current chart.
        On Error Resume Next

        Me.chartPie = CType(Clipboard.GetDataObject(), Infragistics.Win.UltraWinChart.UltraChart)

    End Sub
    ''' <summary>
    ''' One flag is shared by all four pie and doughnut types. It flips on every call, even when the
    ''' current type has no slices to break.
    ''' </summary>
    Private mbPieSplit As Boolean
    Public Sub SplitPieChart()
        Me.mbPieSplit = Not Me.mbPieSplit
        With Me.chartPie
            Select Case .ChartType
                Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                    .PieChart.BreakAllSlices = Me.mbPieSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                    .DoughnutChart.BreakAllSlices = Me.mbPieSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                    .DoughnutChart3D.BreakAllSlices = Me.mbPieSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                    .PieChart3D.BreakAllSlices = Me.mbPieSplit
            End Select
        End With
    End Sub
    Public Sub ChartOpen(ByVal sFile As String)
        ' Loads chart settings from the given preset file into the existing chart.
        Me.chartPie.LoadPreset(sFile, True)
    End Sub
    Public Sub ChartSave(ByVal sFile As String)
        ' Always writes JPEG data, whatever extension the file name has.
        Me.chartPie.SaveTo(sFile, System.Drawing.Imaging.ImageFormat.Jpeg)
    End Sub

End Class
