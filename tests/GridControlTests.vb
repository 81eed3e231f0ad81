Imports System.IO
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports NPOI.SS.UserModel.WorkbookFactory

Public Class GridControlTests
    ''' <summary>
    ''' Makes the protected OnComboDropDown callable from outside, raising the combo drop-down
    ''' notice for row 1, column 1, which is the cell the combo-edit checks make active.
    ''' </summary>
    Private Class DropSpread
        Inherits FpSpread
        Sub Drop()
            OnComboDropDown(New EditorNotifyEventArgs(1, 1))
        End Sub
    End Class

    ''' <summary>
    ''' Builds a two-column spread with one row per value, with the values in column 0; Filled(3, 1,
    ''' 2) gives rows 3, 1 and 2 from top to bottom.
    ''' </summary>
    Private Shared Function Filled(ParamArray v() As Object) As FpSpread
        Dim s = NewSpread(v.Length, 2)
        For i = 0 To v.Length - 1 : s.ActiveSheet.Cells(i, 0).Value = v(i) : Next
        Return s
    End Function

    ''' <summary>
    ''' Joins the displayed Text of each row in column c with commas, so the rows of Filled(3, 1, 2)
    ''' read "3,1,2" and any reordering shows up in one string.
    ''' </summary>
    Private Shared Function Col(s As FpSpread, Optional c As Integer = 0) As String
        Dim sv = s.ActiveSheet
        Return String.Join(",", Enumerable.Range(0, sv.RowCount).Select(Function(r) sv.Cells(r, c).Text))
    End Function

    ''' <summary>
    ''' Pairs the active row with the top row of viewport 0, so a seek is checked both for selecting
    ''' its row and for scrolling that row to the top.
    ''' </summary>
    Private Shared Function At(s As FpSpread) As Integer()
        Return {s.ActiveSheet.ActiveRowIndex, s.GetViewportTopRow(0)}
    End Function

    ''' <summary>
    ''' Describes the span that covers a cell as "row,column,rowCount,columnCount", or gives an
    ''' empty string when no span covers it.
    ''' </summary>
    Private Shared Function Span(sv As SheetView, r As Integer, c As Integer) As String
        Dim x = sv.GetSpanCell(r, c)
        Return If(x Is Nothing, "", $"{x.Row},{x.Column},{x.RowCount},{x.ColumnCount}")
    End Function

    <Fact>
    Sub ComboListWidth_WidestItemInSpreadFont_NotBelowColumn()
        Dim s = NewSpread(2, 2), sv = s.ActiveSheet, wide = New String("W"c, 30)
        s.Font = New Font(s.Font.FontFamily, 20)
        sv.Columns(0).Width = 80
        Dim cell As New ComboBoxCellType With {.Items = {"a", wide}}
        sv.Cells(1, 0).CellType = cell
        ComboDropDownWidth_Spread(s, New EditorNotifyEventArgs(1, 0))
        ' The list must be as wide as the widest item measured in the spread's 20-point font,
        ' which is wider than the 80-pixel column.
        Assert.Equal(TextRenderer.MeasureText(wide, s.Font).Width, cell.ListWidth)
        Dim column As New ComboBoxCellType With {.Items = {"a", "b"}}
        sv.Columns(1).CellType = column : sv.Columns(1).Width = 90
        ' The combo here is set on the whole column, and its one-letter items measure narrower
        ' than the column, so the list takes the column width of 90.
        ComboDropDownWidth_Spread(s, New EditorNotifyEventArgs(0, 1))
        Assert.Equal(90, column.ListWidth)
    End Sub

    Private Shared Sub SortCheck(sort As Action(Of FpSpread, CellClickEventArgs))
        Dim s = Filled(3, 1, 2)
        For r = 0 To 2 : s.ActiveSheet.Cells(r, 1).Value = "bca"(r).ToString() : Next
        ' A right click on a header and a left click on a data cell must both leave the order at
        ' 3,1,2.
        sort(s, New CellClickEventArgs(0, 0, MouseButtons.Right, True))
        sort(s, New CellClickEventArgs(0, 0, MouseButtons.Left, False))
        Assert.Equal("3,1,2", Col(s))
        ' The first left click on the header of column 0 sorts that column descending, giving
        ' 3,2,1.
        sort(s, New CellClickEventArgs(0, 0, MouseButtons.Left, True))
        Assert.Equal("3,2,1", Col(s))
        ' each column keeps its own toggle
        sort(s, New CellClickEventArgs(0, 1, MouseButtons.Left, True))
        ' Column 1 gets its own first click, so it also sorts descending even though column 0 was
        ' clicked before; "bca" becomes c,b,a.
        Assert.Equal("c,b,a", Col(s, 1))
        ' The second click on column 0 switches it to ascending, giving 1,2,3.
        sort(s, New CellClickEventArgs(0, 0, MouseButtons.Left, True))
        Assert.Equal("1,2,3", Col(s))
    End Sub

    <Fact>
    Sub HeaderSort_DescThenAsc_OnLeftHeaderClicksOnly()
        ' Both sort handlers must keep the same rules, and each one is run on a fresh spread.
        SortCheck(AddressOf SprSort)
        SortCheck(AddressOf SpreadSort)
    End Sub

    <Fact>
    Sub Seek_NotSort_PatternAfterActiveRow_Wraps()
        Dim s = Filled("apple", "Banana", "cherry", "blue", "date")
        s.ActiveSheet.SetActiveCell(1, 0)
        ' With row 1 active, the search starts at row 2: cherry fails and blue matches, so row 3
        ' becomes active and is scrolled to the top.
        SpreadSeek(s, 0, "^b", True)
        Assert.Equal({3, 3}, At(s))
        ' From row 4 the search passes date, wraps round to apple and stops at Banana in row 1, so
        ' "^b" matches regardless of case; the row order stays unchanged.
        SpreadSeek(s, 0, "^b", True)
        Assert.Equal({1, 1}, At(s))
        Assert.Equal("apple,Banana,cherry,blue,date", Col(s))
    End Sub

    <Fact>
    Sub Seek_Sorted_FirstStartingWith_NoMatchStays()
        Dim s = Filled("cherry", "Banana", "apple", "band")
        ' Without the last argument the column is first sorted ascending regardless of case,
        ' giving apple, Banana, band, cherry; then the first row starting with "BAN", row 1, is
        ' selected.
        SpreadSeek(s, 0, "BAN")
        Assert.Equal("apple,Banana,band,cherry", Col(s))
        Assert.Equal({1, 1}, At(s))
        ' "err" occurs inside cherry but does not start any value, so the active row and the
        ' scroll position stay at row 1.
        SpreadSeek(s, 0, "err")
        Assert.Equal({1, 1}, At(s))
    End Sub

    ' Whether each spread (on the form, in a panel) maps Ctrl+C to copy-as-text, then whether a
    ' Ctrl+C key on the nested one with a 2x2 selection copies its text, and the grid's own block
    Private Shared Function CopyMapped(notCopy As Boolean?) As IEnumerable(Of Boolean)
        ' One FpSpread sits directly on the form and the other inside a panel, so the setup must
        ' also reach nested spreads.
        Dim f As New Form, p As New Panel, nested As New KeySpread
        nested.Sheets.Add(New SheetView With {.RowCount = 3, .ColumnCount = 3})
        p.Controls.Add(nested) : f.Controls.Add(New FpSpread) : f.Controls.Add(p)
        Assert.Equal(" ", If(notCopy.HasValue, SpreadSetCursor(f, notCopy.Value), SpreadSetCursor(f)))
        Dim list = Controls(f).OfType(Of FpSpread)
        ' Both normal and locked cells must show the arrow cursor on both spreads.
        Assert.All(list, Sub(s) Assert.Equal({Cursors.Arrow, Cursors.Arrow}, {s.GetCursor(CursorType.Normal), s.GetCursor(CursorType.LockedCell)}))
        Dim cells = nested.ActiveSheet.Cells
        cells(1, 1).Value = "A01" : cells(1, 2).Value = "Apple" : cells(2, 1).Value = "B02" : cells(2, 2).Value = "Pear"
        nested.ActiveSheet.AddSelection(1, 1, 2, 2)
        nested.Press(Keys.Control Or Keys.C)
        ' Yields one flag per spread for whether Ctrl+C maps to the plain-text copy. It then
        ' yields whether the clipboard text is the 2x2 block, with tabs between cells and CRLF
        ' between rows. Last comes whether the grid's CellInfoRange format is present.
        Return list.Select(Function(s) s.GetInputMap(InputMapMode.WhenFocused).Get(New Keystroke(Keys.C, Keys.Control)) Is SpreadActions.ClipboardCopyAsString).
            Concat({Clipboard.GetText() = "A01" & vbTab & "Apple" & vbCrLf & "B02" & vbTab & "Pear",
                    Clipboard.GetDataObject().GetDataPresent("FarPoint.Win.Spread.CellInfoRange")})
    End Function

    <Fact>
    Sub SetCursor_NestedSpreadsToo_NotCopyStringPassedDown()
        ' With no argument, or with False, both spreads map Ctrl+C to the text copy, so the key
        ' press copies text but no CellInfoRange block.
        Assert.Equal({True, True, True, False}, CopyMapped(Nothing))
        ' With True neither spread is mapped, so the grid's own copy handles the key press and
        ' puts both the text and the block on the clipboard.
        Assert.Equal({False, False, True, True}, CopyMapped(True))
        Assert.Equal({True, True, True, False}, CopyMapped(False))
    End Sub

    <Fact>
    Sub MouseOut_EndsEditOutsideGridArea()
        Dim s = NewSpread(3, 3), o = s.PointToScreen(Point.Empty)
        ' Turns edit mode on and moves the real mouse cursor to an offset from the spread's
        ' top-left corner on screen. It then runs the handler and reports whether editing
        ' survived.
        Dim editing = Function(x As Integer, y As Integer)
            s.EditMode = True
            Cursor.Position = New Point(o.X + x, o.Y + y)
            SprMouseOutCheck(s, EventArgs.Empty)
            Return s.EditMode
        End Function
        ' A point inside the cell area keeps editing.
        Assert.True(editing(100, 100))
        ' Points left of or above the control end editing. So do points 5 pixels inside the
        ' vertical or horizontal scroll bar.
        Assert.False(editing(-5, 100))
        Assert.False(editing(100, -5))
        Assert.False(editing(s.Width - s.VerticalScrollBar.Width - 5, 100))
        Assert.False(editing(100, s.Height - s.HorizontalScrollBar.Height - 5))
    End Sub

    Private Shared Function HeaderSpread() As FpSpread
        ' Places the spread at (10, 15), with widths 50, 60, 70, 80 and 90 for columns 0 to 4.
        Dim s = NewSpread(2, 5)
        s.Location = New Point(10, 15)
        For c = 0 To 4 : s.ActiveSheet.Columns(c).Width = 50 + 10 * c : Next
        Return s
    End Function

    <Fact>
    Sub HeaderCtrl_OverColumnPastRowHeaderAndScrolledOff_ActiveSheetOnly()
        Dim s = HeaderSpread(), b As New Button
        SprHeader_Ctrl(s, 2, b)
        Assert.Equal(70, b.Width)
        ' Column 2 starts after the 40-pixel row header and columns 0 and 1, at 10 + 40 + 50 + 60
        ' plus one pixel. The control takes the column width of 70.
        Assert.Equal(New Point(10 + 40 + 50 + 60 + 1, 15), b.Location)
        s.ActiveSheet.ColumnHeader.Rows(0).Height = 25
        s.ActiveSheet.FrozenColumnCount = 1 : s.SetViewportLeftColumn(0, 3)
        ' One frozen column plus a viewport scrolled to column 3 hides columns 1 and 2, so column
        ' 4 sits at 10 + 40 + 50 + 80 + 1. This call also moves the control down by the 25-pixel
        ' header row height.
        SprHeader_Ctrl(s, 4, b, 0, 1)
        Assert.Equal(90, b.Width)
        Assert.Equal(New Point(10 + 40 + 50 + 80 + 1, 15 + 25), b.Location)
        s.ActiveSheet.RowHeader.Visible = False
        SprHeader_Ctrl(s, 4, b)
        ' With the row header hidden its 40 pixels drop out, giving 10 + 50 + 80 + 1 = 141.
        Assert.Equal(New Point(141, 15), b.Location)
        s.Sheets.Add(New SheetView With {.ColumnCount = 5})
        ' Naming sheet 1, which is not the active sheet, must leave the control where it was: left
        ' 141, width 90.
        SprHeader_Ctrl(s, 0, b, 1)
        Assert.Equal({141, 90}, {b.Left, b.Width})
    End Sub

    ''' <summary>
    ''' The file name the save dialog is expected to propose for title "T": the title, a space, then
    ''' today's date as yyyy/MM/dd.
    ''' </summary>
    Private Shared ReadOnly Dated As String = "T " & Format(Date.Now, "yyyy/MM/dd")

    ''' <summary>
    ''' A new, uniquely named temp folder for each run, so any file found there was written by this
    ''' run.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    ' Answers the file dialog named fileName with file and button, then a message after it with OK.
    Private Shared Function SaveAs(save As Action, fileName As String, file As String, Optional button As String = "Save") As Integer
        ' After the dialog button is clicked, the timer checks every 100 ms for a visible form
        ' that is missing from the snapshot. It takes that form as the follow-up message, clicks
        ' OK, stops and counts it, so the result is 0 or 1.
        Dim after = 0, t As New Timer With {.Interval = 100}, open As List(Of Form) = Nothing
        AddHandler t.Tick, Sub()
            Dim m = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso Not open.Contains(x))
            If m IsNot Nothing Then t.Stop() : after += 1 : ClickButton(m, "OK")
        End Sub
        ' The file-name box is found by its proposed text, so a wrong default name fails here. The
        ' snapshot is taken before the click, which keeps the dialog's own form from being counted
        ' as a message.
        Assert.True(AnswerModal(save, Sub(f)
            Controls(f).OfType(Of ComboBox)().First(Function(c) c.Text = fileName).Text = file
            open = Application.OpenForms.Cast(Of Form)().ToList()
            t.Start()
            ClickButton(f, button)
        End Sub))
        t.Dispose()
        Return after
    End Function

    <Fact>
    Sub SaveExcel_AsksFile_WritesXlsWithLabels_SaysSaved()
        Dim s = Filled("x", "y"), file = Path.Combine(Dir, "a.xls")
        s.ActiveSheet.Columns(0).Label = "Name"
        ' Exactly one message must follow the save.
        Assert.Equal(1, SaveAs(Sub() SaveExcel("T", s), Dated, file))
        ' WorkbookFactory.Create detects the format from the file, so an HSSF workbook proves .xls
        ' output. Row 0 holds the column label "Name" and rows 1 and 2 hold the values.
        Dim book = Create(file), sh = book.GetSheetAt(0)
        Assert.IsType(Of NPOI.HSSF.UserModel.HSSFWorkbook)(book)
        Assert.Equal({"Name", "x", "y"}, {0, 1, 2}.Select(Function(r) sh.GetRow(r).GetCell(0).StringCellValue))
    End Sub

    <Fact>
    Sub SaveExcelXlsx_RowHeadersOnly_NoDateInName()
        Dim s = Filled("x"), file = Path.Combine(Dir, "b.xlsx")
        ' This call proposes plain "T" with no date and shows no message afterwards.
        Assert.Equal(0, SaveAs(Sub() SaveExcelXlsx("T", s, True, False, True, False, True), "T", file))
        Dim book = Create(file), row = book.GetSheetAt(0).GetRow(0)
        Assert.IsType(Of NPOI.XSSF.UserModel.XSSFWorkbook)(book)
        ' Column 0 holds the row header number 1 and the value moves to column 1. Row 0 is already
        ' data, so no column header row was written.
        Assert.Equal(1.0, row.GetCell(0).NumericCellValue)
        Assert.Equal("x", row.GetCell(1).StringCellValue)
    End Sub

    ' action must open a message box, not the file dialog.
    Private Shared Sub MessageOnly(action As Action)
        ' The first modal shown must be a message box, which is closed with OK. Its lack of a
        ' combo box is what tells it apart from the file dialog.
        Dim msg As Form = Nothing
        Assert.True(AnswerModal(action, Sub(f)
            msg = f : ClickButton(f, "OK")
        End Sub))
        Assert.Empty(Controls(msg).OfType(Of ComboBox))
    End Sub

    <Fact>
    Sub SaveExcel_NoDataOnlyMessage_CancelWritesNothing()
        Dim s = Filled("x"), e = NewSpread(2, 2), file = Path.Combine(Dir, "c.xls")
        ' A spread with no values gives only a message and no file dialog.
        MessageOnly(Sub() SaveExcel("T", e))
        ' Cancel in the dialog brings no message and leaves no file.
        Assert.Equal(0, SaveAs(Sub() SaveExcel("T", s), Dated, file, "Cancel"))
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Sub ComboEditFix_DropOff_NextTickOn_CellOrColumn()
        For Each onColumn In {False, True}
            ' Runs once with the editable combo set on cell (1, 1) and once with it set on all of
            ' column 1.
            Dim s As New DropSpread, combo As New ComboBoxCellType With {.Editable = True}, sv As New SheetView With {.RowCount = 3, .ColumnCount = 2}
            s.Sheets.Add(sv)
            If onColumn Then sv.Columns(1).CellType = combo Else sv.Cells(1, 1).CellType = combo
            sv.SetActiveCell(1, 1)
            SprComboEditErrFix(s)
            ' Raising the drop-down must turn Editable off at once. It comes back only after the
            ' message loop runs, so the loop below pumps events for up to 3 seconds.
            s.Drop()
            Assert.False(combo.Editable)
            Dim deadline = Date.Now.AddSeconds(3)
            Do Until combo.Editable OrElse Date.Now > deadline
                Application.DoEvents() : Threading.Thread.Sleep(10)
            Loop
            Assert.True(combo.Editable)
        Next
    End Sub

    Private Shared Function Printed(s As FpSpread) As Func(Of Integer)
        Dim n = 0
        ' Cancels each preview before it appears and counts it, so every print request is seen
        ' without a window opening.
        AddHandler s.PrintPreviewShowing, Sub(o, e)
            e.Cancel = True : n += 1
        End Sub
        Return Function() n
    End Function

    Private Shared Function Widened(s As FpSpread) As Column
        Dim c = s.ActiveSheet.Columns(0)
        ' Width 70 is set before PrtWidth is turned on and 200 after. The checks expect 70 again
        ' once printing ends, which is the width held when PrtWidth was set.
        c.Width = 70 : PrtWidth(s) = True : c.Width = 200
        Return c
    End Function

    <Fact>
    Sub PrtSet_Yes_SetsPagePrints_RestoresWidths()
        Dim s = Filled("x"), p = s.ActiveSheet.PrintInfo, n = Printed(s), c = Widened(s)
        ' The options "40,41,50,51,0.5,L" give the left, right, top and bottom margins, a zoom of
        ' 0.5 and landscape. "Yes" answers the question asked before printing, and the date
        ' "2024/3/5" appears in the header as 2024-03-05.
        Assert.True(AnswerModal(Sub() PrtSet(s, "Title", "Head", "Foot", "40,41,50,51,0.5,L", "2024/3/5", Preview:=True), Sub(f) ClickButton(f, "Yes")))
        Assert.Equal(1, n())
        Assert.Contains("Title", p.Header) : Assert.Contains("Head", p.Header) : Assert.Contains("2024-03-05", p.Header)
        Assert.Contains("Foot", p.Footer)
        Assert.Equal({40, 41, 50, 51}, {p.Margin.Left, p.Margin.Right, p.Margin.Top, p.Margin.Bottom})
        Assert.Equal(0.5F, p.ZoomFactor)
        Assert.Equal(PrintOrientation.Landscape, p.Orientation)
        Assert.Equal(70, c.Width)
    End Sub

    <Fact>
    Sub PrtSet_NoOrNoData_PrintsNothing()
        Dim s = Filled("x"), n = Printed(s), c = Widened(s), e = NewSpread(2, 2), m = Printed(e)
        ' Answering "No" prints nothing but still restores width 70.
        Assert.True(AnswerModal(Sub() PrtSet(s, "T", "H", Preview:=True), Sub(f) ClickButton(f, "No")))
        Assert.Equal(70, c.Width)
        ' An empty spread gives only a message and no preview.
        MessageOnly(Sub() PrtSet(e, "T", "H", Preview:=True))
        Assert.Equal(0, n() + m())
    End Sub

    <Fact>
    Sub PrtSet_PrintDialogNoQuestion_Orientation_ShortOptions()
        Dim s = Filled("x"), p = s.ActiveSheet.PrintInfo, n = Printed(s)
        ' With the last two arguments True no modal appears, so AnswerModal returns False. Each
        ' run still prints once, three prints in all.
        Dim run = Sub(opt As String) Assert.False(AnswerModal(Sub() PrtSet(s, "T", "H", "", opt, "", True, True), Sub(f) ClickButton(f, "No")))
        ' A lowercase p selects portrait. An empty date puts today's date in the header, and an
        ' empty footer leaves Footer at Nothing.
        run("1,2,3,4,0.5,p")
        Assert.Equal(PrintOrientation.Portrait, p.Orientation)
        Assert.Contains(Format(Date.Now, "yyyy-MM-dd"), p.Header)
        Assert.Null(p.Footer)
        p.Orientation = PrintOrientation.Auto
        ' An unknown orientation letter leaves the orientation as it was.
        run("1,2,3,4,0.5,X")
        Assert.Equal(PrintOrientation.Auto, p.Orientation)
        ' Two numbers set only the left and right margins; top keeps the 3 from the first run.
        run("7,8")
        Assert.Equal({7, 8, 3}, {p.Margin.Left, p.Margin.Right, p.Margin.Top})
        Assert.Equal(3, n())
    End Sub

    <Fact>
    Sub ReportCells_WriteWhatTheyAreGiven()
        Dim s = NewSpread(6, 4), sv = s.ActiveSheet, font As New Font("Arial", 12), side As New ComplexBorderSide, img As New Bitmap(4, 4)
        ' The first cell of a 1 by 3 block gets the value, the font and both alignments, and one
        ' span covers the whole block.
        AddSpanSet(sv, 0, 0, 1, 3, "Title", font, CellHorizontalAlignment.Left, CellVerticalAlignment.General)
        ' Of the four side flags only left and bottom are True, so cells (1, 0) and (2, 1) get the
        ' same side object there and nothing on top or right. Cell (1, 2) gets no border at all.
        BorderSet(sv, 1, 0, 2, 1, side, True, False, False, True)
        ' A checked box is written as text: the filled mark, a space and the caption, in a
        ' multiline text cell at 9 points spanning 1 by 2.
        CheckBoxSet(sv, 3, 0, 1, 2, "Yes", Nothing, True)
        ImageSet(sv, 4, 0, 2, 2, img)
        ' Adds a shape 30 by 20 at (5, 6) with the image as its background.
        AddImageOnSpread(s, img, 30, 20, 5, 6)
        ' Puts a single space into the empty bottom-right cell (5, 3).
        SetEmptyTextToLastCell(sv)
        Dim c = sv.Cells(0, 0)
        Assert.Equal("Title", c.Value) : Assert.Same(font, c.Font)
        Assert.Equal(CellHorizontalAlignment.Left, c.HorizontalAlignment) : Assert.Equal(CellVerticalAlignment.General, c.VerticalAlignment)
        Assert.Equal("0,0,1,3", Span(sv, 0, 2))
        For Each b In {sv.Cells(1, 0).Border, sv.Cells(2, 1).Border}
            Assert.Equal({side, Nothing, Nothing, side}, {b.Left, b.Top, b.Right, b.Bottom})
        Next
        Assert.Null(sv.Cells(1, 2).Border)
        c = sv.Cells(3, 0)
        Assert.Equal("▣ Yes", c.Value) : Assert.True(DirectCast(c.CellType, TextCellType).Multiline) : Assert.Equal(9, c.Font.Size)
        Assert.Equal("3,0,1,2", Span(sv, 3, 1))
        Assert.Same(img, sv.Cells(4, 0).Value) : Assert.IsType(Of ImageCellType)(sv.Cells(4, 0).CellType)
        Assert.Equal("4,0,2,2", Span(sv, 5, 1))
        Dim sh = sv.Shapes.Single()
        Assert.Same(img, sh.BackgroundImage.Image)
        Assert.Equal(New Rectangle(5, 6, 30, 20), New Rectangle(sh.Location, sh.Size))
        Assert.Equal(" ", sv.Cells(5, 3).Value)
    End Sub

    <Fact>
    Sub ReportCells_1x1NoSpan_MarkPlaces_LastCellKept()
        Dim sv = NewSpread(2, 2).ActiveSheet
        AddSpanSet(sv, 0, 0, 1, 1, "v")
        ' A 1 by 1 block gets no span. With no font or alignment given, it gets 10 points and
        ' centered text.
        Assert.Equal("", Span(sv, 0, 0)) : Assert.Equal(10, sv.Cells(0, 0).Font.Size)
        Assert.Equal(CellHorizontalAlignment.Center, sv.Cells(0, 0).HorizontalAlignment)
        ' Writes a 1 by 1 check box at (0, 1) with the given text, state and mark position, and
        ' returns the cell's value.
        Dim mark = Function(text As String, align As String, checked As Boolean)
            CheckBoxSet(sv, 0, 1, 1, 1, text, Checked:=checked, CheckMarkAlign:=align)
            Return sv.Cells(0, 1).Value
        End Function
        ' "r" and "R" put the mark after the text with a space, while "T" puts it above and "B"
        ' below on a new line. □ marks unchecked and ▣ checked, and a caption of one space leaves
        ' the mark alone.
        Assert.Equal("a □", mark("a", "r", False))
        Assert.Equal("□" & vbNewLine & "a", mark("a", "T", False))
        Assert.Equal("a" & vbNewLine & "▣", mark("a", "B", True))
        Assert.Equal("▣", mark(" ", "R", True))
        ' Unlike AddSpanSet, a 1 by 1 check box still gets a span.
        Assert.Equal("0,1,1,1", Span(sv, 0, 1))
        ' A last cell that already holds a value keeps it, and a new, empty SheetView must not
        ' throw.
        sv.Cells(1, 1).Value = "k" : SetEmptyTextToLastCell(sv)
        Assert.Equal("k", sv.Cells(1, 1).Value)
        SetEmptyTextToLastCell(New SheetView)
    End Sub
End Class
