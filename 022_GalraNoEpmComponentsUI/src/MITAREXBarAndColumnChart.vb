' Two chart controls built on MITAREXChart, each configuring the inherited mChart in its
' constructor. One draws horizontal bars and the other vertical columns, with matching data and
' axis-label settings.
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart
Imports Infragistics.UltraChart.Core
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Core.Layers
Imports Infragistics.UltraChart.Data.Series
Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Shared.Events
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Resources.Appearance

Public Class MITAREXBarChart
    Inherits MITAREXChart


    Public Sub New()

        Me.mChart.ChartType = ChartType.BarChart
        ' No data column is set aside as row labels.
        Me.mChart.Data.UseRowLabelsColumn = False
        ' Series labels on the Y axis are hidden.
        Me.mChart.Axis.Y.Labels.SeriesLabels.Visible = False
        ' Automatic X-axis label layout is turned off, so labels are not rearranged to fit.
        Me.mChart.Axis.X.Labels.Layout.Behavior = AxisLabelLayoutBehaviors.None


    End Sub

End Class

Public Class MITAREXColumnChart
    Inherits MITAREXChart


    Public Sub New()

        ' Only the chart type differs from MITAREXBarChart; keep the other settings matching.
        Me.mChart.ChartType = ChartType.ColumnChart
        Me.mChart.Data.UseRowLabelsColumn = False
        Me.mChart.Axis.Y.Labels.SeriesLabels.Visible = False
        Me.mChart.Axis.X.Labels.Layout.Behavior = AxisLabelLayoutBehaviors.None

    End Sub

End Class
