' Builds one chart on a sheet from named series of category and value pairs. The chosen kind must
' be set before the first YSeriesAdd, because each series' class is fixed when it is created. Data
' then flows from the series dictionary into the shared plot area through YPlotAreaAdd, and
' ChartAdd places that plot area and the legend as a chart covering the whole control. Clear
' empties the series, the plot area and the sheet's charts so the same controller can be filled
' again.
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports FarPoint.Win
Imports FarPoint.Win.Chart
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Chart

Public Class SpreadGraphController

    Public Enum KindOfSeries
        BarSeries
        AreaSeries
        LineSeries
        PointSeries
        ClusteredBarSeries
    End Enum

    Private sv As SheetView

    Public Sub New(sv As SheetView)
        Me.sv = sv
    End Sub

    Public Sub SetSheetView(sv As SheetView)
        Me.sv = sv
    End Sub

    ''' <summary>
    ''' Plot area, series map and kind are shared across calls; the plot area is reused by every
    ''' ChartAdd until Clear empties it.
    ''' </summary>
    Private ypa As YPlotArea = New YPlotArea()
    Private ySeriesDic As New Dictionary(Of String, YSeries)
    Private kind As KindOfSeries
    Public Sub SetSeries(kind As KindOfSeries)
        Me.kind = kind
    End Sub


    ''' <summary>
    ''' With hide True the headers vanish, the view snaps to the top-left cell and scroll bars are
    ''' turned off; with hide False they come back and every chart on the sheet is removed.
    ''' </summary>
    Public Sub SetSheetHeaderVisible(hide As Boolean)

        Dim fpSheet As FpSpread = sv.FpSpread
        sv.ColumnHeader.Visible = Not hide
        sv.RowHeader.Visible = Not hide
        If hide = True Then
            sv.SetActiveCell(0, 0)
            fpSheet.SetViewportTopRow(0, 0)
            fpSheet.HorizontalScrollBarPolicy = ScrollBarPolicy.Never
            fpSheet.VerticalScrollBarPolicy = ScrollBarPolicy.Never
        End If

        If hide = False Then
            fpSheet.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
            fpSheet.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded
            sv.Charts.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Creates a series of the current kind only when none is passed in, then appends one category
    ''' and value to it, so repeated calls grow the same series.
    ''' </summary>
    Private Function GetSeries(categoryName As String, value As Double, Optional ySeries As YSeries = Nothing) As YSeries
        If ySeries Is Nothing Then
            Select Case kind
                Case KindOfSeries.BarSeries
                    ySeries = New BarSeries()
                ' A clustered kind still builds plain bar series; YPlotAreaAdd groups them into a
                ' cluster later.
                Case KindOfSeries.ClusteredBarSeries
                    ySeries = New BarSeries()
                Case KindOfSeries.LineSeries
                    ySeries = New LineSeries()
                Case KindOfSeries.AreaSeries
                    ySeries = New AreaSeries()
                Case KindOfSeries.PointSeries
                    ySeries = New PointSeries()
            End Select
        End If

        ySeries.CategoryNames.Add(categoryName)
        ySeries.Values.Add(value)

        Return ySeries
    End Function

    ''' <summary>
    ''' The value goes through CDbl, so a string such as "12.5" becomes 12.5 and a non-numeric value
    ''' throws. Calls with the same seriesName extend one series; the name is set only when the
    ''' series is first made.
    ''' </summary>
    Public Sub YSeriesAdd(categoryName As String, value As Object, seriesName As String)
        If ySeriesDic.ContainsKey(seriesName) = True Then
            ySeriesDic(seriesName) = GetSeries(categoryName, CDbl(value), ySeriesDic(seriesName))
        Else
            Dim newYSeries As YSeries = GetSeries(categoryName, CDbl(value), Nothing)
            newYSeries.SeriesName = seriesName
            ySeriesDic.Add(seriesName, newYSeries)
        End If
    End Sub

    Public Sub YpaFontChange(Font As Font)
        ypa.XAxis.LabelTextFont = Font
    End Sub

    Public Sub YPlotAreaAdd(xAxisTitle As String, yAxisTitle As String)

        ' The leading line break pushes the X-axis title one line further down.
        ypa.XAxis.Title = vbCrLf & xAxisTitle
        ypa.YAxes(0).Title = yAxisTitle
        ypa.YAxes(0).MajorGridLine = New SolidLine(Color.Green, 1.0F)

        ' Each call appends series to the shared plot area, so it is meant to follow all
        ' YSeriesAdd calls for the chart.
        Select Case kind
            Case KindOfSeries.ClusteredBarSeries
                Dim serieses As New ClusteredBarSeries()
                ' A series created under another kind keeps it and goes into the plot area beside
                ' the cluster.
                For Each series As YSeries In ySeriesDic.Values
                    If TypeOf series Is BarSeries Then
                        serieses.Series.Add(CType(series, BarSeries))
                    Else
                        ypa.Series.Add(series)
                    End If
                Next

                ypa.Series.Add(serieses)
            Case Else
                For Each series As YSeries In ySeriesDic.Values
                    ypa.Series.Add(series)
                Next
        End Select
    End Sub

    Private legend As LegendArea
    ''' <summary>
    ''' Only the first call has any effect; later calls leave the existing legend as it is.
    ''' </summary>
    Public Sub SetLegned(Optional location As PointF = Nothing, Optional alignementX As Single = 1, Optional alignmentY As Single = 0.5)
        If legend Is Nothing Then
            legend = New LegendArea()
            ' An omitted location arrives as the default PointF, which equals PointF.Empty, so it
            ' is replaced by (0.98, 0.5).
            If location = PointF.Empty Then
                location = New PointF(0.98F, 0.5F)
            End If
            legend.Location = location
            legend.AlignmentX = alignementX
            legend.AlignmentY = alignmentY
        End If
    End Sub

    Public Sub ChartAdd()
        ' Creates the legend with default placement only if SetLegned has not already been called.
        SetLegned()
        Dim chart As SpreadChart = New SpreadChart()

        chart.Model.PlotAreas.Add(ypa)
        chart.Model.LegendAreas.Add(legend)

        ' The chart is sized to the full client control, starting at its top-left corner.
        chart.Rectangle = New Rectangle(New Point(0, 0), sv.FpSpread.Size)


        chart.SheetName = sv.SheetName
        sv.Charts.Add(chart)

    End Sub

    Public Sub Clear()
        ypa.Series.Clear()
        ySeriesDic.Clear()
        ' Charts are cleared only when the sheet reports a collection.
        If sv.Charts IsNot Nothing Then
            sv.Charts.Clear()
        End If
    End Sub
End Class
