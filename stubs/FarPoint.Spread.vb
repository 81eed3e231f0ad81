' Stand-in for FarPoint Spread (no registry serves it): the grid control and its sheet model.
' The model is real (cells, rows, columns, spans, selections, sorting, row moves, Excel files
' through NPOI); Ctrl+C on the focused grid copies the selection to the clipboard as tab/CRLF text,
' with the grid's own cell block unless the input map binds the key to copy-as-text; painting
' and printing are left out.
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing
Imports System.IO
Imports FarPoint.Excel
Imports FarPoint.Win.Spread.Model
Imports NPOI.SS.UserModel

Namespace FarPoint.Win.Spread

    Public Class FpSpread
        Inherits Control

        Private Const RowHeaderWidth As Integer = 40
        Private _topRow As Integer
        Private _leftColumn As Integer
        Private ReadOnly _cursors As New Dictionary(Of CursorType, Cursor)
        Private ReadOnly _inputMaps As New Dictionary(Of InputMapMode, InputMap)

        Public Event ComboDropDown(sender As Object, e As EditorNotifyEventArgs)
        Public Event PrintPreviewShowing(sender As Object, e As PrintPreviewShowingEventArgs)

        Public Sub New()
            Sheets = New SheetCollection(Me)
        End Sub

        Public ReadOnly Property Sheets As SheetCollection
        Public Property ActiveSheetIndex As Integer
        Public Property LegacyBehaviors As LegacyBehaviors
        Public Property ButtonDrawMode As ButtonDrawModes
        Public Property EditMode As Boolean
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        Public ReadOnly Property VerticalScrollBar As New VScrollBar()
        Public ReadOnly Property HorizontalScrollBar As New HScrollBar()

        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return Sheets(ActiveSheetIndex)
            End Get
        End Property

        ''' <summary>
        ''' The viewport argument is ignored in these getters and setters, so every viewport shares
        ''' one top row and one left column. Spread keeps them separately for each viewport.
        ''' </summary>
        Public Sub SetViewportTopRow(viewport As Integer, row As Integer)
            _topRow = row
        End Sub

        Public Function GetViewportTopRow(viewport As Integer) As Integer
            Return _topRow
        End Function

        Public Sub SetViewportLeftColumn(viewport As Integer, column As Integer)
            _leftColumn = column
        End Sub

        ''' <summary>The first column shown after the frozen columns.</summary>
        Public Function GetViewportLeftColumn(viewport As Integer) As Integer
            Return Math.Max(_leftColumn, ActiveSheet.FrozenColumnCount)
        End Function

        Public Sub SetCursor(type As CursorType, cursor As Cursor)
            _cursors(type) = cursor
        End Sub

        Public Function GetCursor(type As CursorType) As Cursor
            Return If(_cursors.ContainsKey(type), _cursors(type), Nothing)
        End Function

        Public Function GetInputMap(mode As InputMapMode) As InputMap
            If Not _inputMaps.ContainsKey(mode) Then _inputMaps(mode) = New InputMap()
            Return _inputMaps(mode)
        End Function

        ''' <summary>
        ''' After the caller's KeyDown handlers, Ctrl+C copies the first selection (else the active
        ''' cell) as tab/CRLF text: text only where the focused input map binds the key to
        ''' ClipboardCopyAsString, else with the grid's own CellInfoRange block too.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyData <> (Keys.Control Or Keys.C) Then Return
            Dim sv = ActiveSheet
            Dim range = If(sv.SelectionCount > 0, sv.GetSelection(0), New CellRange(sv.ActiveRowIndex, sv.ActiveColumnIndex, 1, 1))
            Dim data As New DataObject(DataFormats.UnicodeText, String.Join(vbCrLf,
                Enumerable.Range(range.Row, range.RowCount).Select(Function(r) String.Join(vbTab,
                    Enumerable.Range(range.Column, range.ColumnCount).Select(Function(c) sv.Cells(r, c).Text)))))
            If GetInputMap(InputMapMode.WhenFocused).Get(New Keystroke(Keys.C, Keys.Control)) IsNot SpreadActions.ClipboardCopyAsString Then
                data.SetData("FarPoint.Win.Spread.CellInfoRange", New CellInfoRange(range.RowCount, range.ColumnCount))
            End If
            Clipboard.SetDataObject(data)
        End Sub

        ''' <summary>
        ''' Nothing in this stub calls this method, so ComboDropDown is raised only when a subclass
        ''' calls it. Spread raises it when a combo cell's list drops down.
        ''' </summary>
        Protected Overridable Sub OnComboDropDown(e As EditorNotifyEventArgs)
            RaiseEvent ComboDropDown(Me, e)
        End Sub

        Private ReadOnly Property ColumnHeaderHeight As Integer
            Get
                If Not ActiveSheet.ColumnHeaderVisible Then Return 0
                Return ActiveSheet.ColumnHeader.Rows.Where(Function(r) r.Visible).Sum(Function(r) CInt(r.Height))
            End Get
        End Property

        Public Function GetRowHeaderRectangle(viewport As Integer) As Rectangle
            ' When shown, the row header is a fixed 40 pixels wide here, whatever the widths of
            ' its columns, while Spread sizes it from those columns.
            Return New Rectangle(0, ColumnHeaderHeight, If(ActiveSheet.RowHeaderVisible, RowHeaderWidth, 0), Height - ColumnHeaderHeight)
        End Function

        ''' <summary>
        ''' Relative to the control: header sizes, then the visible columns and rows shown before
        ''' the cell. Frozen columns stay; columns from the frozen ones to the viewport's left
        ''' column and rows above its top row are scrolled off.
        ''' </summary>
        Public Function GetCellRectangle(rowViewport As Integer, columnViewport As Integer, row As Integer, column As Integer) As Rectangle
            ' Both viewport arguments are ignored, so the rectangle always follows the single top
            ' row and left column kept by this stub.
            Dim sv = ActiveSheet
            Dim frozen = sv.FrozenColumnCount
            Dim left = GetViewportLeftColumn(0)
            Dim x = GetRowHeaderRectangle(0).Width
            For c = 0 To column - 1
                If sv.Columns(c).Visible AndAlso (c < frozen OrElse c >= left) Then x += CInt(sv.Columns(c).Width)
            Next
            Dim y = ColumnHeaderHeight
            For r = _topRow To row - 1
                If sv.Rows(r).Visible Then y += CInt(sv.Rows(r).Height)
            Next
            Return New Rectangle(x, y, CInt(sv.Columns(column).Width), CInt(sv.Rows(row).Height))
        End Function

        ''' <summary>
        ''' Writes every sheet's values to an .xls file, or .xlsx with the Xlsx flag, with a
        ''' column-header row and a row-header column when those flags are set.
        ''' </summary>
        Public Function SaveExcel(fileName As String, flags As ExcelSaveFlags) As Boolean
            ' Only values are written here, with no styles, spans, widths or formulas, and a
            ' Boolean becomes the text True or False. Spread's SaveExcel also saves formatting
            ' unless the flags ask for data only.
            Dim book As IWorkbook = If(flags.HasFlag(ExcelSaveFlags.Xlsx), New NPOI.XSSF.UserModel.XSSFWorkbook(), CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook))
            Dim top = If(flags.HasFlag(ExcelSaveFlags.ColumnHeaders), 1, 0)
            Dim left = If(flags.HasFlag(ExcelSaveFlags.RowHeaders), 1, 0)
            For Each sv In Sheets
                Dim sheet = book.CreateSheet(If(sv.SheetName, "Sheet" & (book.NumberOfSheets + 1)))
                If top = 1 Then
                    Dim headerRow = sheet.CreateRow(0)
                    For c = 0 To sv.ColumnCount - 1
                        headerRow.CreateCell(c + left).SetCellValue(CStr(sv.Columns(c).Label))
                    Next
                End If
                For r = 0 To sv.RowCount - 1
                    Dim excelRow = sheet.CreateRow(r + top)
                    If left = 1 Then excelRow.CreateCell(0).SetCellValue(r + 1)
                    For c = 0 To sv.ColumnCount - 1
                        Dim value = sv.Cells(r, c).Value
                        If TypeOf value Is String OrElse TypeOf value Is Boolean Then
                            excelRow.CreateCell(c + left).SetCellValue(CStr(value))
                        ElseIf IsNumeric(value) Then
                            excelRow.CreateCell(c + left).SetCellValue(CDbl(value))
                        ElseIf value IsNot Nothing Then
                            excelRow.CreateCell(c + left).SetCellValue(value.ToString())
                        End If
                    Next
                Next
            Next
            Using stream = File.Create(fileName)
                book.Write(stream)
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Prints nothing: no printer is driven. With the sheet's PrintInfo.Preview set, the
        ''' preview-showing event is raised and the preview shown unless a handler cancels.
        ''' </summary>
        Public Sub PrintSheet(sheetIndex As Integer)
            If Not Sheets(sheetIndex).PrintInfo.Preview Then Return
            Using dialog As New PrintPreviewDialog With {.Document = New PrintDocument()}
                Dim e As New PrintPreviewShowingEventArgs(dialog, dialog.PrintPreviewControl)
                RaiseEvent PrintPreviewShowing(Me, e)
                If Not e.Cancel Then dialog.ShowDialog()
            End Using
        End Sub
    End Class

    Public Class SheetCollection
        Inherits Collection(Of SheetView)

        Private ReadOnly _spread As FpSpread

        Friend Sub New(spread As FpSpread)
            _spread = spread
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As SheetView)
            item.FpSpread = _spread
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class SheetView
        Private _rows As New List(Of Row)
        Private _columns As New List(Of Column)
        Private _spans As New List(Of CellRange)
        Private _selections As New List(Of CellRange)

        Public Sub New()
            ColumnHeader = New ColumnHeader(Me)
        End Sub

        Public Property FpSpread As FpSpread
        ''' <summary>
        ''' SheetName starts as Nothing in this stub, while Spread names a new sheet Sheet1, Sheet2
        ''' and so on.
        ''' </summary>
        Public Property SheetName As String
        Public Property ColumnHeader As ColumnHeader
        Public Property RowHeader As New RowHeader()
        Public Property PrintInfo As New PrintInfo()
        Public Property Charts As New List(Of Chart.SpreadChart)
        Public Property Shapes As New List(Of DrawingSpace.RectangleShape)
        Public Property HorizontalGridLine As GridLine
        Public Property VerticalGridLine As GridLine
        Public Property FrozenColumnCount As Integer
        Public Property Protect As Boolean
        ''' <summary>
        ''' These are read-only here, so the active cell moves only through SetActiveCell. In
        ''' Spread, ActiveRowIndex and ActiveColumnIndex can also be set directly.
        ''' </summary>
        Public ReadOnly Property ActiveRowIndex As Integer
        Public ReadOnly Property ActiveColumnIndex As Integer

        Public ReadOnly Property Cells As CellCollection
            Get
                Return New CellCollection(Me, _rows, _columns)
            End Get
        End Property

        Public ReadOnly Property Rows As TaggedCollection(Of Row)
            Get
                Return New TaggedCollection(Of Row)(_rows, Function(r) r.Tag)
            End Get
        End Property

        Public ReadOnly Property Columns As TaggedCollection(Of Column)
            Get
                Return New TaggedCollection(Of Column)(_columns, Function(c) c.Tag)
            End Get
        End Property

        Public ReadOnly Property ColumnHeaderVisible As Boolean
            Get
                Return ColumnHeader.Visible
            End Get
        End Property

        Public ReadOnly Property RowHeaderVisible As Boolean
            Get
                Return RowHeader.Visible
            End Get
        End Property

        Public Property RowCount As Integer
            Get
                Return _rows.Count
            End Get
            Set(value As Integer)
                Resize(_rows, value, Function() New Row(_rows))
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return _columns.Count
            End Get
            Set(value As Integer)
                Resize(_columns, value, Function() New Column(_columns))
            End Set
        End Property

        Friend Shared Sub Resize(Of T)(list As List(Of T), count As Integer, create As Func(Of T))
            If list.Count > count Then list.RemoveRange(count, list.Count - count)
            Do While list.Count < count
                list.Add(create())
            Loop
        End Sub

        Public Function GetColumnWidth(column As Integer) As Single
            Return _columns(column).Width
        End Function

        Public Sub SetColumnWidth(column As Integer, width As Single)
            _columns(column).Width = width
        End Sub

        Public Sub SetActiveCell(row As Integer, column As Integer)
            _ActiveRowIndex = row
            _ActiveColumnIndex = column
        End Sub

        ''' <summary>The last row with a value in any cell, or -1.</summary>
        Public Function GetLastNonEmptyRow(flag As NonEmptyItemFlag) As Integer
            ' The flag is ignored and only cell values count, so a row that holds only tags or
            ' formatting counts as empty. In Spread, the flag chooses which kinds of content
            ' count.
            For r = _rows.Count - 1 To 0 Step -1
                If _rows(r).Data.Keys.Any(Function(c) _rows(r).Cell(c, "Value") IsNot Nothing) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Moves whole rows into the order of the column's values; empty cells go last either way.
        ''' The sort is stable.
        ''' </summary>
        Public Function SortRows(column As Integer, ascending As Boolean, showIndicator As Boolean) As Boolean
            Dim sign = If(ascending, 1, -1)
            Dim sorted = _rows.OrderBy(Function(r) r, Comparer(Of Row).Create(
                Function(a, b)
                    Dim x = a.Cell(column, "Value"), y = b.Cell(column, "Value")
                    If x Is Nothing OrElse y Is Nothing Then Return If(x Is Nothing, 1, 0) - If(y Is Nothing, 1, 0)
                    If IsNumeric(x) AndAlso IsNumeric(y) Then Return sign * CDbl(x).CompareTo(CDbl(y))
                    Return sign * String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCulture)
                End Function)).ToList()
            _rows.Clear()
            _rows.AddRange(sorted)
            Return True
        End Function

        Public Sub AddRows(row As Integer, count As Integer)
            ' Spans are not shifted when rows are inserted or removed here, so they keep their old
            ' row numbers, while Spread moves spans along with their rows.
            _rows.InsertRange(row, Enumerable.Range(0, count).Select(Function(i) New Row(_rows)))
        End Sub

        Public Sub RemoveRows(row As Integer, count As Integer)
            _rows.RemoveRange(row, count)
        End Sub

        ''' <summary>Copies the cells of a block, read whole before anything is written.</summary>
        Public Sub CopyRange(fromRow As Integer, fromColumn As Integer, toRow As Integer, toColumn As Integer, rowCount As Integer, columnCount As Integer, dataOnly As Boolean)
            ' dataOnly is ignored, so every setting of a cell is copied, formatting included.
            ' Spread copies only the data when it is True.
            Dim block(rowCount - 1, columnCount - 1) As Dictionary(Of String, Object)
            For r = 0 To rowCount - 1
                For c = 0 To columnCount - 1
                    Dim source As Dictionary(Of String, Object) = Nothing
                    If _rows(fromRow + r).Data.TryGetValue(fromColumn + c, source) Then block(r, c) = New Dictionary(Of String, Object)(source)
                Next
            Next
            For r = 0 To rowCount - 1
                For c = 0 To columnCount - 1
                    _rows(toRow + r).Data.Remove(toColumn + c)
                    If block(r, c) IsNot Nothing Then _rows(toRow + r).Data(toColumn + c) = block(r, c)
                Next
            Next
        End Sub

        Public Function GetCellFromTag(startCell As Cell, tag As Object) As Cell
            ' startCell is ignored, and the search always starts at row 0 and goes row by row.
            ' Spread starts after startCell, or at the beginning when startCell is Nothing.
            For r = 0 To _rows.Count - 1
                For Each c In _rows(r).Data.Keys.OrderBy(Function(k) k)
                    If Equals(_rows(r).Cell(c, "Tag"), tag) Then Return Cells(r, c)
                Next
            Next
            Return Nothing
        End Function

        Public Sub AddSpanCell(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            _spans.Add(New CellRange(row, column, rowCount, columnCount))
        End Sub

        ''' <summary>The span covering the cell, found from any of its cells, or Nothing.</summary>
        Public Function GetSpanCell(row As Integer, column As Integer) As CellRange
            Return _spans.FirstOrDefault(Function(s) s.Contains(row, column))
        End Function

        Public Sub RemoveSpanCell(row As Integer, column As Integer)
            _spans.RemoveAll(Function(s) s.Contains(row, column))
        End Sub

        Public Sub AddSelection(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            _selections.Add(New CellRange(row, column, rowCount, columnCount))
        End Sub

        Public Function GetSelections() As CellRange()
            Return _selections.ToArray()
        End Function

        Public Function GetSelection(index As Integer) As CellRange
            Return _selections(index)
        End Function

        Public ReadOnly Property SelectionCount As Integer
            Get
                Return _selections.Count
            End Get
        End Property

        Public Sub AddShape(shape As DrawingSpace.RectangleShape)
            Shapes.Add(shape)
        End Sub

        ''' <summary>
        ''' An independent copy of cells, rows, columns, headers, spans and print settings. It
        ''' belongs to no spread until added to one.
        ''' </summary>
        Public Function Clone() As SheetView
            Dim copy = DirectCast(MemberwiseClone(), SheetView)
            copy._rows = New List(Of Row)
            copy._rows.AddRange(_rows.Select(Function(r) r.Copy(copy._rows)))
            copy._columns = New List(Of Column)
            copy._columns.AddRange(_columns.Select(Function(c) c.Copy(copy._columns)))
            copy._spans = New List(Of CellRange)(_spans)
            copy._selections = New List(Of CellRange)
            copy.ColumnHeader = ColumnHeader.Copy(copy)
            copy.RowHeader = New RowHeader With {.Visible = RowHeader.Visible}
            copy.PrintInfo = PrintInfo.Copy()
            copy.Charts = New List(Of Chart.SpreadChart)
            copy.Shapes = New List(Of DrawingSpace.RectangleShape)
            copy.FpSpread = Nothing
            Return copy
        End Function
    End Class

    Public Class ColumnHeader
        Private ReadOnly _sheet As SheetView
        Private _rows As New List(Of Row)

        Friend Sub New(sheet As SheetView)
            _sheet = sheet
            SheetView.Resize(_rows, 1, Function() New Row(_rows))
        End Sub

        Public Property Visible As Boolean = True

        ''' <summary>The sheet's own columns, which carry the header labels.</summary>
        Public ReadOnly Property Columns As TaggedCollection(Of Column)
            Get
                Return _sheet.Columns
            End Get
        End Property

        Public ReadOnly Property Rows As TaggedCollection(Of Row)
            Get
                Return New TaggedCollection(Of Row)(_rows, Function(r) r.Tag)
            End Get
        End Property

        Public ReadOnly Property Cells As CellCollection
            Get
                ' This collection is built with no column list, so reading Column on a header cell
                ' throws here. In Spread, header cells have columns.
                Return New CellCollection(_sheet, _rows, Nothing)
            End Get
        End Property

        Friend Function Copy(sheet As SheetView) As ColumnHeader
            Dim header As New ColumnHeader(sheet) With {.Visible = Visible}
            header._rows.Clear()
            header._rows.AddRange(_rows.Select(Function(r) r.Copy(header._rows)))
            Return header
        End Function
    End Class

    Public Class RowHeader
        Public Property Visible As Boolean = True
    End Class

    Public Class Row
        Private ReadOnly _owner As List(Of Row)
        ''' <summary>Each cell's settings by column, by property name.</summary>
        Friend ReadOnly Data As New Dictionary(Of Integer, Dictionary(Of String, Object))

        Friend Sub New(owner As List(Of Row))
            _owner = owner
        End Sub

        Public Property Height As Single = 20
        Public Property Visible As Boolean = True
        Public Property Tag As Object

        Public ReadOnly Property Index As Integer
            Get
                Return _owner.IndexOf(Me)
            End Get
        End Property

        Friend Function Cell(column As Integer, name As String) As Object
            Dim d As Dictionary(Of String, Object) = Nothing
            Dim value As Object = Nothing
            If Data.TryGetValue(column, d) Then d.TryGetValue(name, value)
            Return value
        End Function

        Friend Function Copy(owner As List(Of Row)) As Row
            Dim r As New Row(owner) With {.Height = Height, .Visible = Visible, .Tag = Tag}
            For Each pair In Data
                r.Data(pair.Key) = New Dictionary(Of String, Object)(pair.Value)
            Next
            Return r
        End Function
    End Class

    Public Class Column
        Private ReadOnly _owner As List(Of Column)

        Friend Sub New(owner As List(Of Column))
            _owner = owner
        End Sub

        Public Property Width As Single = 60
        Public Property Visible As Boolean = True
        Public Property Tag As Object
        Public Property Label As String
        Public Property CellType As Global.FarPoint.Win.Spread.CellType.BaseCellType

        Public ReadOnly Property Index As Integer
            Get
                Return _owner.IndexOf(Me)
            End Get
        End Property

        Friend Function Copy(owner As List(Of Column)) As Column
            Return New Column(owner) With {.Width = Width, .Visible = Visible, .Tag = Tag, .Label = Label, .CellType = CellType}
        End Function
    End Class

    ''' <summary>Rows or columns in index order, found by index or by tag.</summary>
    Public Class TaggedCollection(Of T)
        Implements IEnumerable(Of T)

        Private ReadOnly _items As List(Of T)
        Private ReadOnly _tag As Func(Of T, Object)

        Friend Sub New(items As List(Of T), tag As Func(Of T, Object))
            _items = items
            _tag = tag
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return _items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(tag As String) As T
            Get
                Return _items.FirstOrDefault(Function(x) Equals(_tag(x), tag))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class CellCollection
        Private ReadOnly _rows As List(Of Row)
        Private ReadOnly _columns As List(Of Column)

        Friend Sub New(sheet As SheetView, rows As List(Of Row), columns As List(Of Column))
            Parent = sheet
            _rows = rows
            _columns = columns
        End Sub

        Public ReadOnly Property Parent As SheetView

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return New Cell(Me, _rows, _columns, row, column, row, column)
            End Get
        End Property

        ''' <summary>A range cell: what is set on it applies to every cell from (row, column) to (row2, column2).</summary>
        Default Public ReadOnly Property Item(row As Integer, column As Integer, row2 As Integer, column2 As Integer) As Cell
            Get
                Return New Cell(Me, _rows, _columns, row, column, row2, column2)
            End Get
        End Property

        Default Public ReadOnly Property Item(tag As String) As Cell
            Get
                Return Parent.GetCellFromTag(Nothing, tag)
            End Get
        End Property

        Public Function [Get](row As Integer, column As Integer) As Cell
            Return Item(row, column)
        End Function
    End Class

    ''' <summary>
    ''' A view of one cell, or of a range of cells, in the sheet's store. Reads come from the
    ''' first cell; writes go to every cell of the range.
    ''' </summary>
    Public Class Cell
        Private ReadOnly _rows As List(Of Row)
        Private ReadOnly _columns As List(Of Column)
        Private ReadOnly _row, _column, _row2, _column2 As Integer

        Friend Sub New(parent As CellCollection, rows As List(Of Row), columns As List(Of Column), row As Integer, column As Integer, row2 As Integer, column2 As Integer)
            Me.Parent = parent
            _rows = rows
            _columns = columns
            _row = row
            _column = column
            _row2 = row2
            _column2 = column2
        End Sub

        Public ReadOnly Property Parent As CellCollection

        Private Property Setting(name As String) As Object
            Get
                Return _rows(_row).Cell(_column, name)
            End Get
            Set(value As Object)
                For r = _row To _row2
                    For c = _column To _column2
                        If Not _rows(r).Data.ContainsKey(c) Then _rows(r).Data(c) = New Dictionary(Of String, Object)
                        _rows(r).Data(c)(name) = value
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Row As Row
            Get
                Return _rows(_row)
            End Get
        End Property

        Public ReadOnly Property Column As Column
            Get
                Return _columns(_column)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                ' The value is converted with Convert.ToString and the cell type is ignored, while
                ' in Spread the cell type formats the shown text.
                Return Convert.ToString(Value)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return Setting(NameOf(Value))
            End Get
            Set(value As Object)
                Setting(NameOf(Me.Value)) = value
            End Set
        End Property

        Public Property Tag As Object
            Get
                Return Setting(NameOf(Tag))
            End Get
            Set(value As Object)
                Setting(NameOf(Tag)) = value
            End Set
        End Property

        Public Property CellType As Global.FarPoint.Win.Spread.CellType.BaseCellType
            Get
                ' Only the cell's own setting is read, so an unset cell gives Nothing even when
                ' its column has a CellType. Spread falls back to the column's setting and then to
                ' the sheet's default.
                Return Setting(NameOf(CellType))
            End Get
            Set(value As Global.FarPoint.Win.Spread.CellType.BaseCellType)
                Setting(NameOf(CellType)) = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return Setting(NameOf(Font))
            End Get
            Set(value As Font)
                Setting(NameOf(Font)) = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return Setting(NameOf(ForeColor))
            End Get
            Set(value As Color)
                Setting(NameOf(ForeColor)) = value
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return Setting(NameOf(HorizontalAlignment))
            End Get
            Set(value As CellHorizontalAlignment)
                Setting(NameOf(HorizontalAlignment)) = value
            End Set
        End Property

        Public Property VerticalAlignment As CellVerticalAlignment
            Get
                Return Setting(NameOf(VerticalAlignment))
            End Get
            Set(value As CellVerticalAlignment)
                Setting(NameOf(VerticalAlignment)) = value
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return Setting(NameOf(Locked))
            End Get
            Set(value As Boolean)
                Setting(NameOf(Locked)) = value
            End Set
        End Property

        Public Property CellPadding As CellPadding
            Get
                Return Setting(NameOf(CellPadding))
            End Get
            Set(value As CellPadding)
                Setting(NameOf(CellPadding)) = value
            End Set
        End Property

        Public Property Border As ComplexBorder
            Get
                Return Setting(NameOf(Border))
            End Get
            Set(value As ComplexBorder)
                Setting(NameOf(Border)) = value
            End Set
        End Property

        ''' <summary>Repaints the cell; the stand-in draws nothing.</summary>
        Public Sub Invalidate()
        End Sub
    End Class
End Namespace
