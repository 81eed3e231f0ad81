Imports FarPoint.Win.Chart
Imports FarPoint.Win.Spread
Imports Kind = renneMex.SpreadGraphController.KindOfSeries

Public Class ReportChartTests
    Private ReadOnly font As Font = SystemFonts.DefaultFont
    ''' <summary>
    ''' This is the pixel width of ten "W"s in the default font. Used as the wrap width, each
    ''' wrapped line holds exactly ten "W"s.
    ''' </summary>
    Private ReadOnly tenW As Integer = TextRenderer.MeasureText(W(10), font, Size.Empty, TextFormatFlags.NoPadding).Width

    Private Shared Function Tagged(ParamArray tags As String()) As FpSpread
        Dim spread = NewSpread(5, 2)
        For i = 0 To tags.Length - 1
            ' Tags go into column 0 of rows 0 upward, so the first tag is at (0, 0).
            spread.ActiveSheet.Cells(i, 0).Tag = tags(i)
        Next
        Return spread
    End Function

    Private Shared ReadOnly W As Func(Of Integer, String) = Function(n) New String("W"c, n)

    <Fact>
    Public Sub TagEditor_WritesAndReadsByTag_OnTheLastSheetSet()
        Dim first = NewSpread(4, 3).ActiveSheet
        Dim second = NewSpread(4, 3).ActiveSheet
        first.Cells(2, 1).Tag = "name"
        second.Cells(0, 2).Tag = "name"
        Dim editor As New SheetViewTagEditor(first)

        ' SetValue returns the cell it wrote, found by its tag on the current sheet.
        Dim cell = editor.SetValue("name", "Kim")
        Assert.Equal("Kim", first.Cells(2, 1).Value)
        Assert.Equal(1, cell.Column.Index)
        Assert.Equal("Kim", editor.GetValue("name"))
        Assert.Equal(2, editor.GetRow("name"))
        Assert.Equal(1, editor.GetCol("name"))

        ' Switching sheets redirects every later lookup; the first sheet keeps its value.
        editor.SetSheetView(second)
        editor.SetValue("name", "Lee")
        Assert.Equal("Lee", second.Cells(0, 2).Value)
        Assert.Equal("Kim", first.Cells(2, 1).Value)
        Assert.Equal("Lee", editor.GetValue("name"))
        Assert.Equal(0, editor.GetRow("name"))
        Assert.Equal(2, editor.GetCol("name"))

        ' An unknown tag writes nothing. SetValue and GetValue return Nothing, and GetRow and
        ' GetCol return -1.
        Assert.Null(editor.SetValue("other", "Ann"))
        Assert.Equal("Lee", second.Cells(0, 2).Value)
        Assert.Null(editor.GetValue("other"))
        Assert.Equal(-1, editor.GetRow("other"))
        Assert.Equal(-1, editor.GetCol("other"))
    End Sub

    <Fact>
    Public Sub CloneEditor_MakesFillsAndPrintsOneSheetPerPage()
        Dim spread = Tagged("title", "body")
        Dim template = spread.ActiveSheet
        Dim editor As New SpreadTagCloneEditor(spread)
        editor.AddValue("title", "Page [#Page]")
        ' 70 "W"s wrap into 7 lines of ten. At 3 lines per page, that gives pages of 3, 3 and 1
        ' lines, so three sheets.
        editor.AddMultiText("body", W(70), font, tenW, 3)
        editor.Commit()

        Dim sheets = editor.GetSheets
        Assert.Equal({"1", "2", "3"}, sheets.Select(Function(s) s.SheetName))
        Dim ten = W(10) & vbCrLf
        ' A page's lines are joined with vbCrLf. The last page holds the single remaining line.
        Assert.Equal({ten & ten & W(10), ten & ten & W(10), W(10)}, sheets.Select(Function(s) s.Cells(1, 0).Value))
        ' [#Page] is replaced with each sheet's page number, which is also its name.
        Assert.Equal({"Page 1", "Page 2", "Page 3"}, sheets.Select(Function(s) s.Cells(0, 0).Value))
        For Each s In sheets
            Assert.Equal({GridLineType.None, GridLineType.None}, {s.HorizontalGridLine.Type, s.VerticalGridLine.Type})
            Assert.False(s.ColumnHeader.Visible OrElse s.RowHeader.Visible)
            s.PrintInfo.Preview = True
        Next
        ' Clones get their values while the template stays empty and keeps its headers.
        Assert.Null(template.Cells(0, 0).Value)
        Assert.Null(template.Cells(1, 0).Value)
        Assert.True(template.ColumnHeader.Visible AndAlso template.RowHeader.Visible)

        ' Every clone sheet belongs to this one FpSpread, so a single handler sees every preview.
        Dim cloneSpread = sheets(0).FpSpread
        Dim previews = 0
        AddHandler cloneSpread.PrintPreviewShowing,
            Sub(o, e)
                e.Cancel = True
                previews += 1
            End Sub
        ' Each sheet is printed separately, giving three previews. Cancel keeps each dialog from
        ' opening.
        editor.PrintAll()
        Assert.Equal(3, previews)
        For Each s In sheets
            Dim pi = s.PrintInfo
            Assert.True(pi.Centering = Centering.Horizontal AndAlso pi.ShowColor AndAlso pi.ShowShadows AndAlso pi.UseSmartPrint AndAlso Not pi.ShowBorder)
            Assert.IsType(Of ScaleRule)(Assert.Single(pi.SmartPrintRules))
        Next

        ' Disposing the editor also disposes the spread that holds the clones.
        editor.Dispose()
        Assert.True(cloneSpread.IsDisposed)
    End Sub

    <Fact>
    Public Sub MultiText_WrapsLongLines_KeepsOwnBreaks_ZeroLineCountIsOnePage()
        Dim editor As New SpreadTagCloneEditor(Tagged("body"))
        ' A line count of 0 puts everything on one page. vbCrLf, vbLf and vbCr each break a line,
        ' the empty line stays, and W(25) wraps into 10, 10 and 5.
        editor.AddMultiText("body", "ab" & vbCrLf & vbCrLf & W(25) & vbLf & "c" & vbCr & "d", font, tenW, 0)
        editor.Commit()

        Dim sheet = Assert.Single(editor.GetSheets)
        Assert.Equal(String.Join(vbCrLf, "ab", "", W(10), W(10), W(5), "c", "d"), sheet.Cells(0, 0).Value)
    End Sub

    <Fact>
    Public Sub Commit_CommonValuesWinOverPageValues_AndOnlyStringsGetPageNumbers()
        Dim editor As New SpreadTagCloneEditor(Tagged("title", "body", "num"))
        ' Two lines at one line per page make two pages. "b[#Page]" becomes "b2" on page 2.
        editor.AddMultiText("body", "a" & vbCrLf & "b[#Page]", font, tenW, 1)
        editor.AddMultiText("title", "page title", font, tenW, 1)
        ' For "title", the common value wins over the multi-text, and every [#Page] in it is
        ' replaced, giving "2/2" on page 2.
        editor.AddValue("title", "[#Page]/[#Page]")
        ' A non-string value is copied to every page unchanged.
        editor.AddValue("num", 42)
        editor.Commit()

        Dim sheets = editor.GetSheets
        Assert.Equal({"a", "b2"}, sheets.Select(Function(s) s.Cells(1, 0).Value))
        Assert.Equal({"1/1", "2/2"}, sheets.Select(Function(s) s.Cells(0, 0).Value))
        Assert.All(sheets, Sub(s) Assert.Equal(Of Object)(42, s.Cells(2, 0).Value))
    End Sub

    <Fact>
    Public Sub CommonValues_RejectARepeatedTag_AndAloneMakeOnePage()
        Dim editor As New SpreadTagCloneEditor(Tagged("title"))
        editor.AddValue("title", "Page [#Page]")
        ' A second common value for the same tag is rejected.
        Assert.Throws(Of ArgumentException)(Sub() editor.AddValue("title", "y"))
        ' With only common values, Commit still makes exactly one page.
        editor.Commit()

        Assert.Equal("Page 1", Assert.Single(editor.GetSheets).Cells(0, 0).Value)
    End Sub

    Private Shared Function NewGraph(kind As Kind, sheet As SheetView) As SpreadGraphController
        Dim graph As New SpreadGraphController(sheet)
        graph.SetSeries(kind)
        For Each name In {"A", "B"}
            For i = 1 To 3
                ' Series A holds 1, 2, 3 and series B holds 10, 20, 30, both over the categories
                ' M1 to M3.
                graph.YSeriesAdd("M" & i, If(name = "A", i, i * 10), name)
            Next
        Next
        Return graph
    End Function

    <Fact>
    Public Sub Graph_PutsLineChartWithSeriesTitlesAndLegend()
        Dim sheet = NewSpread(5, 5).ActiveSheet
        Dim graph = NewGraph(Kind.LineSeries, sheet)
        graph.YPlotAreaAdd("Month", "Count")
        graph.ChartAdd()

        Dim model = Assert.Single(sheet.Charts).Model
        Dim area = Assert.Single(model.PlotAreas)
        ' The X-axis title gets a leading vbCrLf.
        Assert.Equal(vbCrLf & "Month", area.XAxis.Title)
        Assert.Equal("Count", area.YAxes(0).Title)
        Dim series = area.Series.Cast(Of LineSeries)().ToArray()
        Assert.Equal({"A", "B"}, series.Select(Function(s) s.SeriesName))
        Assert.All(series, Sub(s) Assert.Equal({"M1", "M2", "M3"}, s.CategoryNames))
        Assert.Equal({1.0, 2.0, 3.0}, series(0).Values)
        Assert.Equal({10.0, 20.0, 30.0}, series(1).Values)
        ' Without SetLegned, the legend is placed at (0.98, 0.5).
        Assert.Equal(New PointF(0.98F, 0.5F), Assert.Single(model.LegendAreas).Location)
    End Sub

    <Fact>
    Public Sub Graph_ClusteredBars_AreNestedInOneSeries()
        Dim sheet = NewSpread(5, 5).ActiveSheet
        Dim graph = NewGraph(Kind.ClusteredBarSeries, sheet)
        graph.YPlotAreaAdd("Month", "Count")
        graph.ChartAdd()

        Dim area = Assert.Single(Assert.Single(sheet.Charts).Model.PlotAreas)
        ' Clustered bars become one ClusteredBarSeries that holds a series for each name.
        Dim cluster = Assert.IsType(Of ClusteredBarSeries)(Assert.Single(area.Series))
        Assert.Equal({"A", "B"}, cluster.Series.Select(Function(s) s.SeriesName))
        Assert.Equal({10.0, 20.0, 30.0}, cluster.Series(1).Values)
    End Sub

    <Fact>
    Public Sub Graph_SeriesKeepTheirKind_AndGrowByName()
        Dim sheet = NewSpread(5, 5).ActiveSheet
        Dim graph = NewGraph(Kind.LineSeries, sheet)
        ' The new kind applies only to series created afterwards. "A" stays a line series and
        ' gains M4, whose string "4" becomes 4.0. The new "C", at index 2, is an area series.
        graph.SetSeries(Kind.AreaSeries)
        graph.YSeriesAdd("M4", "4", "A")
        graph.YSeriesAdd("M1", 5, "C")
        graph.YPlotAreaAdd("Month", "Count")

        graph.ChartAdd()
        Dim series = Assert.Single(sheet.Charts).Model.PlotAreas(0).Series.Cast(Of YSeries)().ToArray()
        Assert.IsType(Of LineSeries)(series(0))
        Assert.Equal({"M1", "M2", "M3", "M4"}, series(0).CategoryNames)
        Assert.Equal({1.0, 2.0, 3.0, 4.0}, series(0).Values)
        Assert.IsType(Of AreaSeries)(series(2))
    End Sub

    <Fact>
    Public Sub Graph_Legend_KeepsTheFirstLocationGiven()
        Dim sheet = NewSpread(5, 5).ActiveSheet
        Dim graph As New SpreadGraphController(sheet)
        graph.SetLegned(New PointF(0.5F, 0.1F))
        ' Only the first location is kept; the second call is ignored.
        graph.SetLegned(New PointF(0.2F, 0.2F))
        graph.ChartAdd()

        Assert.Equal(New PointF(0.5F, 0.1F), sheet.Charts(0).Model.LegendAreas(0).Location)
    End Sub

    <Fact>
    Public Sub Graph_Clear_EmptiesSeriesAndCharts()
        Dim sheet = NewSpread(5, 5).ActiveSheet
        Dim graph = NewGraph(Kind.LineSeries, sheet)
        graph.YPlotAreaAdd("Month", "Count")
        graph.ChartAdd()

        ' Clear removes the charts and the stored series, so the next chart holds only M9.
        graph.Clear()
        Assert.Empty(sheet.Charts)
        graph.YSeriesAdd("M9", 9, "A")
        graph.YPlotAreaAdd("Month", "Count")
        graph.ChartAdd()
        Dim series = Assert.IsType(Of LineSeries)(Assert.Single(Assert.Single(sheet.Charts).Model.PlotAreas(0).Series))
        Assert.Equal({9.0}, series.Values)
    End Sub

    <Fact>
    Public Sub Graph_SheetHeaderVisible_HidesThenRestoresHeadersAndScrollBars()
        Dim spread = NewSpread(5, 5)
        Dim sheet = spread.ActiveSheet
        spread.SetViewportTopRow(0, 3)
        sheet.SetActiveCell(2, 2)
        Dim graph = NewGraph(Kind.LineSeries, sheet)
        graph.YPlotAreaAdd("Month", "Count")

        ' Besides hiding headers and scroll bars, ChartAdd here scrolls to the top row and makes
        ' (0, 0) active.
        graph.SetSheetHeaderVisible(True)
        graph.ChartAdd()
        Assert.False(sheet.ColumnHeader.Visible OrElse sheet.RowHeader.Visible)
        Assert.Equal(ScrollBarPolicy.Never, spread.HorizontalScrollBarPolicy)
        Assert.Equal(ScrollBarPolicy.Never, spread.VerticalScrollBarPolicy)
        Assert.Equal({0, 0, 0}, {spread.GetViewportTopRow(0), sheet.ActiveRowIndex, sheet.ActiveColumnIndex})

        ' Turning it off restores the headers and AsNeeded scroll bars, and removes the chart.
        graph.SetSheetHeaderVisible(False)
        Assert.True(sheet.ColumnHeader.Visible AndAlso sheet.RowHeader.Visible)
        Assert.Equal(ScrollBarPolicy.AsNeeded, spread.HorizontalScrollBarPolicy)
        Assert.Equal(ScrollBarPolicy.AsNeeded, spread.VerticalScrollBarPolicy)
        Assert.Empty(sheet.Charts)
    End Sub
End Class
