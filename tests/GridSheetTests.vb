Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class GridSheetTests
    ''' <summary>
    ''' Passed as both image arguments of Node_Create and sNode_Create; nothing here reads its
    ''' pixels.
    ''' </summary>
    Private Shared ReadOnly Bmp As New Bitmap(8, 8)

    ''' <summary>A spread whose cell (r, c) holds r * 10 + c.</summary>
    Private Shared Function Fill(rows As Integer, cols As Integer) As FpSpread
        Dim s = NewSpread(rows, cols)
        For r = 0 To rows - 1
            For c = 0 To cols - 1
                ' Each cell's text records where it started, so Col output traces row moves. For
                ' example, Fill(8, 2) gives column 0 the texts "0 10 20 30 40 50 60 70".
                s.ActiveSheet.Cells(r, c).Value = r * 10 + c
            Next
        Next
        Return s
    End Function

    Private Shared Function Col(sv As SheetView, c As Integer) As String
        ' Cells are joined top to bottom with one space between them, so empty cells still leave
        ' their separators. Four empty cells read as three spaces.
        Return String.Join(" ", Enumerable.Range(0, sv.RowCount).Select(Function(r) sv.Cells(r, c).Text))
    End Function

    Private Shared Function Vis(sv As SheetView) As String
        ' One digit per row, top row first. For example, "10010" means only rows 0 and 3 are
        ' visible.
        Return String.Concat(sv.Rows.Select(Function(r) If(r.Visible, "1", "0")))
    End Function

    Private Shared Sub Click(s As FpSpread, r As Integer, c As Integer, checked As Boolean, handler As Action(Of Object, EditorNotifyEventArgs))
        ' The value is written before the handler runs, the way a check box toggle would be. The
        ' handler reads the new state from the cell and gets the spread as sender.
        s.ActiveSheet.Cells(r, c).Value = checked
        handler(s, New EditorNotifyEventArgs(r, c))
    End Sub

    <Fact>
    Public Sub ComboValueSetting_ShowsTheItemOfTheCodeFromTheCellsOwnCombo()
        Dim s = NewSpread(2, 2), sv = s.ActiveSheet
        sv.Columns(1).CellType = New ComboBoxCellType With {.Items = {"Wrong"}, .ItemData = {"20"}}
        ' The cell-level combo must win over the column's combo. Code "20" sits at index 1 of
        ' ItemData {"10","20"}, so the shown item is "Pear", not "Wrong".
        sv.Cells(1, 1).CellType = New ComboBoxCellType With {.Items = {"Apple", "Pear"}, .ItemData = {"10", "20"}}
        ComboValueSetting(s, 1, 1, "20")
        Assert.Equal("Pear", sv.Cells(1, 1).Value)
        Assert.Equal(CellHorizontalAlignment.Left, sv.Cells(1, 1).HorizontalAlignment)
        ' A code missing from ItemData leaves the previously shown item in place.
        ComboValueSetting(s, 1, 1, "99")
        Assert.Equal("Pear", sv.Cells(1, 1).Value)
    End Sub

    <Fact>
    Public Sub Selection_IsReadAndUsed()
        Dim s = Fill(6, 4), sv = s.ActiveSheet
        ' With no block selected, a right click makes (3, 2) the active cell. The selection then
        ' holds row 3 only, and its single cell reads "32".
        SetActiveCell_RClick(s, New CellClickEventArgs(3, 2, MouseButtons.Right, False))
        Assert.False(IsBlockedSpread(s))
        Assert.Equal({3}, GetSelectionRowList(sv))
        Assert.Equal("32", GetSelectionCells(sv).Single().Text)
        ' Two ranges are added: rows 1–2 by columns 1–2, then the single cell (2, 0). Row 2
        ' appears in both, but the row list holds it once.
        sv.AddSelection(1, 1, 2, 2)
        sv.AddSelection(2, 0, 1, 1)
        Assert.True(IsBlockedSpread(s))
        Assert.Equal({1, 2}, GetSelectionRowList(sv))
        ' Cells come range by range in the order the ranges were added, which is why "20" comes
        ' last.
        Assert.Equal("11 12 21 22 20", String.Join(" ", GetSelectionCelIList(sv).Select(Function(c) c.Text)))
        ' With no index, the first range is measured. The asserted numbers fit a 40-pixel row
        ' header, a 20-pixel column header, 60-pixel columns and 20-pixel rows. Range (1,1)
        ' spanning 2×2 gives x = 40 + 60 = 100, y = 20 + 20 = 40, width 120, height 40.
        Assert.Equal(New Rectangle(100, 40, 120, 40), GetCellRangeRectangle(s))
        Assert.Equal(New Rectangle(40, 60, 60, 20), GetCellRangeRectangle(s, 1))
        ' Index 2 is past the last of the two ranges, so the result is Rectangle.Empty.
        Assert.Equal(Rectangle.Empty, GetCellRangeRectangle(s, 2))
        ' While a block is selected, a right click does not move the active cell, so it stays at
        ' (3, 2).
        SetActiveCell_RClick(s, New CellClickEventArgs(5, 3, MouseButtons.Right, False))
        Assert.Equal({3, 2}, {sv.ActiveRowIndex, sv.ActiveColumnIndex})
    End Sub

    <Fact>
    Public Sub Selection_RightClickMovesOnlyOutsideABlock_AndRectangleIsInSheetCoordinates()
        Dim s = NewSpread(6, 4), sv = s.ActiveSheet
        ' A left click, and then a right click whose last argument is True, both leave the active
        ' cell at (0, 0).
        SetActiveCell_RClick(s, New CellClickEventArgs(1, 1, MouseButtons.Left, False))
        SetActiveCell_RClick(s, New CellClickEventArgs(2, 2, MouseButtons.Right, True))
        Assert.Equal({0, 0}, {sv.ActiveRowIndex, sv.ActiveColumnIndex})
        sv.AddSelection(4, 0, 1, 4)
        Assert.False(IsBlockedSpread(s))
        ' Since the single-row range is not a block, the right click moves the active cell to (4,
        ' 3).
        SetActiveCell_RClick(s, New CellClickEventArgs(4, 3, MouseButtons.Right, False))
        Assert.Equal({4, 3}, {sv.ActiveRowIndex, sv.ActiveColumnIndex})
        s.Sheets.Add(New SheetView With {.RowCount = 6, .ColumnCount = 4})
        s.ActiveSheetIndex = 1
        s.ActiveSheet.AddSelection(1, 2, 2, 1)
        ' The index argument picks the sheet. Without it, sheet 0 is checked even while sheet 1 is
        ' active.
        Assert.True(IsBlockedSpread(s, 1))
        Assert.False(IsBlockedSpread(s))
        ' (2, 2) lies inside sheet 1's block, so the active row stays 0.
        SetActiveCell_RClick(s, New CellClickEventArgs(2, 2, MouseButtons.Right, False))
        Assert.Equal(0, s.ActiveSheet.ActiveRowIndex)
        s.SetViewportLeftColumn(0, 2)
        ' Scrolling does not shift the rectangle. Range (1,2) spanning 2×1 still gives x = 40 + 2
        ' × 60 = 160 and y = 20 + 20 = 40.
        Assert.Equal(New Rectangle(160, 40, 60, 40), GetCellRangeRectangle(s))
    End Sub

    <Fact>
    Public Sub RowMoves_DragDropAndUpDown()
        Dim s = Fill(8, 2), sv = s.ActiveSheet
        ' The tag and the cell type let the assertions check that cell contents and settings
        ' travel with their rows.
        sv.Cells(2, 1).Tag = "t"
        sv.Cells(3, 0).CellType = New TextCellType
        ' The arguments read as first row, last row, target. Rows 2–3 (texts 20 and 30) land at
        ' indexes 5–6. Cancel is set because the handler moves the rows itself.
        Dim e As New DragDropBlockEventArgs(2, 3, 5)
        SpreadDragDrop(sv, e)
        Assert.True(e.Cancel)
        Assert.Equal("0 10 40 50 60 20 30 70", Col(sv, 0))
        Assert.Equal("t", sv.Cells(5, 1).Tag)
        Assert.IsType(Of TextCellType)(sv.Cells(6, 0).CellType)
        sv.SetActiveCell(3, 1)
        ' The active row 3 (text 50) swaps with row 2. The active cell follows the row and keeps
        ' its column.
        SpreadRow_UPandDown(sv, True)
        Assert.Equal("0 10 50 40 60 20 30 70", Col(sv, 0))
        Assert.Equal({2, 1}, {sv.ActiveRowIndex, sv.ActiveColumnIndex})
        ' Two moves down carry text 50 from row 2 to row 4, and the active row follows.
        SpreadRow_UPandDown(sv, False)
        SpreadRow_UPandDown(sv, False)
        Assert.Equal("0 10 40 60 50 20 30 70", Col(sv, 0))
        Assert.Equal(4, sv.ActiveRowIndex)
    End Sub

    <Fact>
    Public Sub RowMoves_UpwardBlocks_AndDropsOrMovesWithNowhereToGoChangeNothing()
        Dim s = Fill(6, 1), sv = s.ActiveSheet
        ' Rows 3–5 (30, 40, 50) move up to index 1, pushing 10 and 20 down.
        SpreadDragDrop(sv, New DragDropBlockEventArgs(3, 5, 1))
        Assert.Equal("0 30 40 50 10 20", Col(sv, 0))
        ' A target equal to the first row, a target past the last row, and a negative first row
        ' are each cancelled with the rows unchanged.
        For Each e In {New DragDropBlockEventArgs(2, 3, 2), New DragDropBlockEventArgs(2, 3, 6), New DragDropBlockEventArgs(-1, 0, 3)}
            SpreadDragDrop(sv, e)
            Assert.True(e.Cancel)
        Next
        ' Moving up from row 0, or down from the last row, leaves both the rows and the active row
        ' unchanged.
        SpreadRow_UPandDown(sv, True)
        sv.SetActiveCell(5, 0)
        SpreadRow_UPandDown(sv, False)
        Assert.Equal("0 30 40 50 10 20", Col(sv, 0))
        Assert.Equal(5, sv.ActiveRowIndex)
        ' With no rows at all, the call must simply return.
        sv.RowCount = 0
        SpreadRow_UPandDown(sv, True)
    End Sub

    <Fact>
    Public Sub NodeRows_FirstKind_UncheckCollapsesCheckExpands_DescReverses()
        Dim s = NewSpread(5, 2), sv = s.ActiveSheet
        ' A node row gets a check box cell, and its child rows start hidden, giving "10010".
        Node_Create(sv, 0, 0, "A", "A", Bmp, Bmp)
        SubNode_Add(sv, 1, 0, "A", "a1")
        SubNode_Add(sv, 2, 0, "A", "a2")
        Node_Create(sv, 3, 0, "B", "B")
        SubNode_Add(sv, 4, 0, "B", "b1")
        Assert.IsType(Of CheckBoxCellType)(sv.Cells(0, 0).CellType)
        Assert.Equal("10010", Vis(sv))
        ' With the plain handler, True shows the node's children and False hides them again.
        Click(s, 0, 0, True, AddressOf SprNode_ButtonClicked)
        Assert.Equal("11110", Vis(sv))
        Click(s, 0, 0, False, AddressOf SprNode_ButtonClicked)
        Assert.Equal("10010", Vis(sv))
        ' The _Desc handler reverses this: False shows row 4 and True hides it.
        Click(s, 3, 0, False, AddressOf SprNode_ButtonClicked_Desc)
        Assert.Equal("10011", Vis(sv))
        Click(s, 3, 0, True, AddressOf SprNode_ButtonClicked_Desc)
        Assert.Equal("10010", Vis(sv))
    End Sub

    Private Shared Sub Tree2(sv As SheetView)
        ' The column gives the level. A2 at (2, 1) is both a2, a child of A, and a node of its
        ' own. Row 6 belongs to A but comes after B.
        sNode_Create(sv, 0, 0, "A", "A", Bmp, Bmp)
        sNode_SubCreate(sv, 1, 0, "A", "a1")
        sNode_SubCreate(sv, 2, 0, "A", "a2")
        sNode_Create(sv, 2, 1, "A2", "A2", Bmp, Bmp)
        sNode_SubCreate(sv, 3, 1, "A2", "a21")
        sNode_Create(sv, 4, 0, "B", "B", Bmp, Bmp)
        sNode_SubCreate(sv, 5, 0, "B", "b1")
        sNode_SubCreate(sv, 6, 0, "A", "a3")
    End Sub

    <Fact>
    Public Sub NodeRows_SecondKind_HideAndShowChildRowsByLevel()
        Dim s = NewSpread(7, 2), sv = s.ActiveSheet
        Tree2(sv)
        ' True hides A's rows only up to the next column-0 node at row 4. Row 6 stays visible even
        ' though it belongs to A.
        Click(s, 0, 0, True, AddressOf sNode_ButtonClickedEvent)
        Assert.Equal("1000111", Vis(sv))
        Click(s, 0, 0, False, AddressOf sNode_ButtonClickedEvent)
        Assert.Equal("1111111", Vis(sv))
        ' The FindContinue handler keeps searching past B, so row 6 is hidden as well.
        Click(s, 0, 0, True, AddressOf sNode_FindContinueButtonClickedEvent)
        Assert.Equal("1000110", Vis(sv))
        Click(s, 0, 0, False, AddressOf sNode_FindContinueButtonClickedEvent)
        Assert.Equal("1111111", Vis(sv))
        ' Every node is collapsed: rows 1–3, 5 and 6 hide, and the node cells (0,0), (2,1) and
        ' (4,0) all become True.
        sNode_HideMode(sv, 0, 0, 1)
        Assert.Equal("1000100", Vis(sv))
        Assert.Equal({True, True, True}, {sv.Cells(0, 0).Value, sv.Cells(2, 1).Value, sv.Cells(4, 0).Value})
        ' Opening A shows rows 1–2, but row 3 stays hidden because A2 is still collapsed.
        Click(s, 0, 0, False, AddressOf sNode_ButtonClickedEvent)
        Assert.Equal("1110100", Vis(sv))
        s.Sheets.Add(New SheetView With {.RowCount = 7, .ColumnCount = 2})
        Tree2(s.Sheets(1))
        ' The overload that takes the spread and a sheet index changes only sheet 1; sheet 0 keeps
        ' "1110100".
        sNode_HideMode(s, 1, 3, 0)
        Assert.Equal("1111100", Vis(s.Sheets(1)))
        Assert.Equal("1110100", Vis(sv))
        ' Expanding A keeps the collapsed A1 shut and shows its expanded sibling A3's rows.
        Dim t = NewSpread(5, 2), tv = t.ActiveSheet
        sNode_Create(tv, 0, 0, "A")
        For Each r In {1, 3}
            ' A has children at rows 1 and 3. Each of these is also a column-1 node (A1, A3) with
            ' one child below it.
            sNode_SubCreate(tv, r, 0, "A") : sNode_Create(tv, r, 1, "A" & r) : sNode_SubCreate(tv, r + 1, 1, "A" & r)
        Next
        Click(t, 1, 1, True, AddressOf sNode_ButtonClickedEvent)
        Click(t, 0, 0, True, AddressOf sNode_ButtonClickedEvent)
        Click(t, 0, 0, False, AddressOf sNode_ButtonClickedEvent)
        Assert.Equal("11011", Vis(tv))
    End Sub

    Private Shared Function CheckSheet() As FpSpread
        Dim s = NewSpread(4, 2), sv = s.ActiveSheet
        ' Column 0 is check boxes. Row 1 is locked and row 2 is overridden to text, so only rows 0
        ' and 3 are editable boxes. (1, 1) is the only check box in column 1.
        sv.Columns(0).CellType = New CheckBoxCellType
        sv.Cells(1, 0).Locked = True
        sv.Cells(2, 0).CellType = New TextCellType
        sv.Cells(1, 1).CellType = New CheckBoxCellType
        Return s
    End Function

    <Fact>
    Public Sub CheckAll_SpreadHeader_TogglesTheUnlockedCheckBoxesOfTheColumn()
        Dim s = CheckSheet(), sv = s.ActiveSheet
        ' A left click with the last argument False changes nothing.
        CheckAll_SpreadHeader(s, New CellClickEventArgs(0, 0, MouseButtons.Left, False))
        Assert.Equal("   ", Col(sv, 0))
        ' With True, each click flips rows 0 and 3 together, while the locked row and the text row
        ' stay empty.
        CheckAll_SpreadHeader(s, New CellClickEventArgs(0, 0, MouseButtons.Left, True))
        Assert.Equal("True   True", Col(sv, 0))
        CheckAll_SpreadHeader(s, New CellClickEventArgs(0, 0, MouseButtons.Right, True))
        Assert.Equal("False   False", Col(sv, 0))
    End Sub

    <Fact>
    Public Sub CheckBoxes_SetRulesSkipLockedAndNonCheckBoxCells()
        Dim s = CheckSheet(), sv = s.ActiveSheet
        ' The cell's own type wins over the column's type. (2, 0) is text despite its column, and
        ' (1, 1) is a check box in a text column.
        Assert.Equal({True, False, False, True}, {IsCheckBoxCellType(sv, 0, 0), IsCheckBoxCellType(sv, 2, 0), IsCheckBoxCellType(sv, 0, 1), IsCheckBoxCellType(sv, 1, 1)})
        ' The asserted results fit judging by the first check box cell in the column: row 1 in
        ' column 1, row 0 in column 0.
        Assert.False(GetFirstChecked(sv, 1))
        SetChecked(sv, 1, 1, True)
        ' (2, 1) is not a check box, so setting it has no effect.
        SetChecked(sv, 2, 1, True)
        Assert.Equal(" True  ", Col(sv, 1))
        Assert.True(GetFirstChecked(sv, 1))
        sv.AddSelection(2, 0, 2, 1)
        ' The selected rows are 2–3. Row 2 is text, so only row 3 becomes True, and row 0 stays
        ' unchecked.
        SetCheckedBySelectionRows(sv, 0, True)
        Assert.Equal("   True", Col(sv, 0))
        Assert.False(GetFirstChecked(sv, 0))
        ' The results fit flipping every editable box to the opposite of the first box's state.
        ' Row 0 unchecked makes all True, and then all become False.
        SetAutoCheckedByAllRows(sv, 0)
        Assert.Equal("True   True", Col(sv, 0))
        SetAutoCheckedByAllRows(sv, 0)
        Assert.Equal("False   False", Col(sv, 0))
        SetCheckedByAllRows(sv, 1, False)
        Assert.Equal(" False  ", Col(sv, 1))
    End Sub

    <Fact>
    Public Sub Lookups_FindCellsRowsAndColumnsByIndexTagOrLabel()
        Dim s = Fill(3, 3), sv = s.ActiveSheet
        sv.Columns(1).Tag = "name"
        sv.Columns(2).Tag = "name"
        sv.Rows(2).Tag = "total"
        sv.Rows(0).Tag = "2"
        sv.Cells(1, 2).Tag = "cellT"
        sv.Cells(0, 1).Tag = 7
        sv.Columns(0).Label = "Code"
        sv.Columns(2).Label = "Qty"
        ' The overloads take indexes, row or column tags, a four-number range (which reads back
        ' its top-left cell, (2, 1) = "21"), or a cell tag matched by value, including the Integer
        ' 7.
        Assert.Equal({"11", "1", "21", "20", "21", "12", "1"}, {CellX(sv, 1, 1).Text, CellX(sv, 0, "name").Text, CellX(sv, "total", "name").Text, CellX(sv, "total", 0).Text, CellX(sv, 2, 1, 2, 2).Text, CellX(sv, "cellT").Text, CellX(sv, CObj(7)).Text})
        ' The string "2" is matched as a row tag, so it means row 0, not row 2. The block written
        ' covers rows 0–1 and columns 1–2.
        CellX(sv, "2", "name", 1, 2).Value = "x"
        Assert.Equal("0 x x|10 x x|20 21 22", String.Join("|", Enumerable.Range(0, 3).Select(Function(r) $"{sv.Cells(r, 0).Text} {sv.Cells(r, 1).Text} {sv.Cells(r, 2).Text}")))
        ' Untagged headers appear under "". For the duplicate tag "name", the first index (1) is
        ' kept.
        Assert.Equal({"", "name"}, Get_FpSpreadHeaderTagIndex(s, 0, 0).Keys)
        Assert.Equal({0, 1}, Get_FpSpreadHeaderTagIndex(s, 0, 0).Values)
        ' Mode 1 maps row tags the same way. Mode 2 yields an empty dictionary.
        Assert.Equal(New Dictionary(Of String, Integer) From {{"2", 0}, {"", 1}, {"total", 2}}, Get_FpSpreadHeaderTagIndex(s, 0, 1))
        Assert.Empty(Get_FpSpreadHeaderTagIndex(s, 0, 2))
        ' Unlike the header index, untagged or unlabelled columns are skipped and the later
        ' duplicate wins, so "name" maps to 2.
        Assert.Equal(New Dictionary(Of String, Integer) From {{"name", 2}}, GetColumnDict(sv, ColumnDictKind.Tag))
        Assert.Equal(New Dictionary(Of String, Integer) From {{"Code", 0}, {"Qty", 2}}, GetColumnDict(sv, ColumnDictKind.Label))
    End Sub

    <Fact>
    Public Sub AddSpanCells_MergesThenUnmergesTheSameRange()
        Dim sv = NewSpread(5, 5).ActiveSheet
        AddSpanCells(sv, 1, 1, 2, 2)
        ' Asking for any cell inside a span returns the whole span, anchored at (1, 1).
        Dim span = sv.GetSpanCell(2, 2)
        Assert.Equal({1, 1, 2, 2}, {span.Row, span.Column, span.RowCount, span.ColumnCount})
        ' Repeating exactly the same range removes the span instead of adding it again.
        AddSpanCells(sv, 1, 1, 2, 2)
        Assert.Null(sv.GetSpanCell(1, 1))
    End Sub

    <Fact>
    Public Sub AddSpanCells_AnotherRangeReplacesTheSpansItCovers()
        Dim sv = NewSpread(5, 5).ActiveSheet
        AddSpanCells(sv, 0, 0, 2, 2)
        AddSpanCells(sv, 3, 3, 1, 2)
        ' The wider range replaces both spans it overlaps. Its anchor (1, 1) reports 3 rows even
        ' from cell (3, 4).
        AddSpanCells(sv, 1, 1, 3, 6)
        Assert.Null(sv.GetSpanCell(0, 0))
        Assert.Equal(3, sv.GetSpanCell(3, 4).RowCount)
        ' A range with the same anchor but a different size replaces the old span rather than
        ' removing it, so (1, 4) is no longer spanned.
        AddSpanCells(sv, 1, 1, 3, 2)
        Assert.Equal(2, sv.GetSpanCell(1, 1).ColumnCount)
        Assert.Null(sv.GetSpanCell(1, 4))
    End Sub

    <Fact>
    Public Sub PasteSpanClear_ClearsSpansUnderThePastedBlock()
        Dim s = NewSpread(5, 5), sv = s.ActiveSheet
        sv.AddSpanCell(2, 2, 2, 2)
        sv.AddSpanCell(0, 3, 1, 2)
        AddHandler s.KeyDown, AddressOf SpanController.PasteSpanClear
        sv.AddSelection(0, 0, 2, 2)
        sv.SetActiveCell(1, 1)
        ' Ctrl+C alone must not touch spans.
        s.Press(Keys.Control Or Keys.C)
        Assert.NotNull(sv.GetSpanCell(2, 2))
        ' The copied 2×2 block pasted at (1, 1) covers rows 1–2 and columns 1–2. That overlaps the
        ' span at (2, 2), which is cleared. The span at (0, 3) lies outside the block and
        ' survives.
        s.Press(Keys.Control Or Keys.V)
        Assert.Null(sv.GetSpanCell(2, 2))
        Assert.NotNull(sv.GetSpanCell(0, 3))
        Dim other = NewSpread(5, 5)
        other.ActiveSheet.AddSpanCell(2, 2, 2, 2)
        other.ActiveSheet.SetActiveCell(1, 1)
        AddHandler other.KeyDown, AddressOf SpanController.PasteSpanClear
        ' In a spread where Ctrl+C was never pressed, Ctrl+V leaves the span in place.
        other.Press(Keys.Control Or Keys.V)
        Assert.NotNull(other.ActiveSheet.GetSpanCell(2, 2))
    End Sub

    <Fact>
    Public Sub SetPreviewMaximizeAndZoomAuto_PreviewOpensMaximizedWithAutoZoom()
        Dim s = NewSpread(2, 2)
        s.ActiveSheet.PrintInfo.Preview = True
        ' This handler is added before the method and turns AutoZoom off.
        AddHandler s.PrintPreviewShowing, Sub(o, e) e.PreviewControl.AutoZoom = False
        SetPreviewMaximizeAndZoomAuto(s)
        Dim state As FormWindowState, zoom As Boolean
        ' Registered after the method, this handler still sees a maximized dialog with AutoZoom
        ' on. Cancel stops the dialog from actually showing.
        AddHandler s.PrintPreviewShowing, Sub(o, e)
                                              state = e.PreviewDialog.WindowState
                                              zoom = e.PreviewControl.AutoZoom
                                              e.Cancel = True
                                          End Sub
        s.PrintSheet(0)
        Assert.Equal(FormWindowState.Maximized, state)
        Assert.True(zoom)
    End Sub

    <Fact>
    Public Sub SetAutoPrintOrientation_FromVisibleColumnsWidth()
        Dim sv = NewSpread(1, 3).ActiveSheet
        For Each c In sv.Columns
            c.Width = 300
        Next
        ' Three visible 300-pixel columns give 900, which is Landscape.
        SetAutoPrintOrientation(sv)
        Assert.Equal(PrintOrientation.Landscape, sv.PrintInfo.Orientation)
        sv.Columns(1).Visible = False
        ' Hidden columns are not counted. 600 stays Portrait by default, but becomes Landscape
        ' when 600 is passed as the limit.
        SetAutoPrintOrientation(sv)
        Assert.Equal(PrintOrientation.Portrait, sv.PrintInfo.Orientation)
        SetAutoPrintOrientation(sv, 600)
        Assert.Equal(PrintOrientation.Landscape, sv.PrintInfo.Orientation)
        sv.Columns(2).Width = 199
        ' 300 + 199 = 499 is below the limit of 500, so the result is Portrait.
        SetAutoPrintOrientation(sv, 500)
        Assert.Equal(PrintOrientation.Portrait, sv.PrintInfo.Orientation)
    End Sub

End Class
