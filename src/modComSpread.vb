' Shared helpers for FarPoint Spread grids: header-click sorting, row search, combo list sizing,
' cursor and copy-key setup, Excel export, printing, span, check-box and image cell setup, row
' moves, and two tree-style schemes that collapse rows from check-box cells. Most helpers take an
' FpSpread or SheetView and act on its active sheet, so callers wire them into grid events such as
' CellClick, ComboDropDown, ButtonClicked and KeyDown. Some module-level state is shared across
' all grids. PrtCol and PrintColumnsSaved hold column widths between PrtWidth(True) and the
' PrtWidth(False) that PrtSet issues. myTimer and SprTimerObj carry one grid from the combo
' dropdown handler to the timer tick. Tree nodes keep their state in cell and row Tag values,
' either as "Node_" strings or as boxed SpreadNodeRecord structures, and the click handlers read
' those tags to decide which rows to hide or show.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Excel
Imports FarPoint.Win
Imports System.Text.RegularExpressions
Imports System.Drawing.Drawing2D
Imports MessageBoxEx = DevComponents.DotNetBar.MessageBoxEx

Public Module modComSpread
    ''' <summary>
    ''' Set True by PrtWidth(True) once PrtCol holds a width snapshot; PrtWidth(False) restores
    ''' widths only while this is True and then clears it, so a second restore does nothing.
    ''' </summary>
    Public PrintColumnsSaved As Boolean

    ''' <summary>
    ''' Column widths of the active sheet captured by PrtWidth(True), indexed by column number;
    ''' shared by every grid that uses the print helpers, so only one snapshot exists at a time.
    ''' </summary>
    Public PrtCol() As Integer

    ''' <summary>
    ''' Widens the dropdown list of a combo cell so it fits its longest item. The starting width is
    ''' the column width, each item is measured with the grid font, and any wider measurement
    ''' replaces it. Example: a 60-pixel column with items measuring 45 and 110 gives a list width
    ''' of 110.
    ''' </summary>
    Public Sub ComboDropDownWidth_Spread(ByVal Spread As FpSpread, ByVal e As EditorNotifyEventArgs)
        'Spread 들어박혀 있는 콤보박스의 넓이를, 그 열의 넓이와 콤보박스의 안에 들어박혀 있는 글의 길이에 맞추어서 크면은 콤보박스 넓이에 맞춘다.

        Dim TextWidth As Integer = 0
        Dim SizeW As Integer = 0
        '콤보박스
        Dim cbct As CellType.ComboBoxCellType = Nothing
        Dim ss As SheetView = Spread.ActiveSheet
        SizeW = ss.Columns(e.Column).Width

        If TypeOf ss.Cells(e.Row, e.Column).CellType Is CellType.ComboBoxCellType Then
            cbct = DirectCast(ss.Cells(e.Row, e.Column).CellType, CellType.ComboBoxCellType)
        End If
        ' The column check runs after the cell check, so when both carry a combo type the column's
        ' is the one that gets widened.
        If TypeOf ss.Columns(e.Column).CellType Is CellType.ComboBoxCellType Then
            cbct = DirectCast(ss.Columns(e.Column).CellType, CellType.ComboBoxCellType)
        End If
        ss = Nothing
        '콤보박스의 글이 들어박힐 길이를 구한다. >> MeasureText
        Dim strCombo As String() = cbct.Items
        For Each str As String In strCombo
            TextWidth = TextRenderer.MeasureText(str.ToString, Spread.Font).Width
            If TextWidth > SizeW Then SizeW = TextWidth
        Next
        ' ListWidth only changes the dropped list; the cell and the column keep their width.
        cbct.ListWidth = SizeW
    End Sub

    ''' <summary>
    ''' Toggles sorting on a left click in the column header and keeps the direction in that header
    ''' column's Tag. An empty Tag sorts descending and stores "1"; "1" sorts ascending and clears
    ''' it, so clicks alternate.
    ''' </summary>
    Public Sub SprSort(ByVal Spread As FpSpread, ByVal e As CellClickEventArgs)
        If e.Button = MouseButtons.Left And e.ColumnHeader Then
            With Spread.ActiveSheet
                ' Trim turns a missing Tag into an empty string, so a column that was never
                ' clicked sorts descending first.
                Dim strSort As String = Trim(.ColumnHeader.Columns(e.Column).Tag)
                If strSort = "" Then
                    .SortRows(e.Column, False, False)
                    strSort = "1"
                Else
                    .SortRows(e.Column, True, False)
                    strSort = ""
                End If
                .ColumnHeader.Columns(e.Column).Tag = strSort
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as SprSort, but the direction flag lives in the Tag of header cell row 0 of that
    ''' column, so the two methods keep separate state and alternate independently if both are used
    ''' on one grid.
    ''' </summary>
    Public Sub SpreadSort(Spread As FpSpread, e As CellClickEventArgs)
        If e.Button = MouseButtons.Left And e.ColumnHeader Then
            With Spread.ActiveSheet
                Dim strSort As String = Trim(.ColumnHeader.Cells(0, e.Column).Tag)
                If strSort = "" Then
                    .SortRows(e.Column, False, False)
                    strSort = "1"
                Else
                    .SortRows(e.Column, True, False)
                    strSort = ""
                End If
                .ColumnHeader.Cells(0, e.Column).Tag = strSort

            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves the active cell to the first row whose value in column Col matches seekCode. With
    ''' NotSort the search wraps: it runs from the row after the active one to the last data row,
    ''' then from row 0 up to and including the active row, and seekCode is a case-insensitive
    ''' regular expression. Otherwise the sheet is first sorted ascending on Col, and the first row
    ''' whose text starts with seekCode, ignoring case, wins.
    ''' </summary>
    Public Sub SpreadSeek(ByVal Spread As FpSpread, ByVal Col As Integer, ByVal seekCode As String, Optional NotSort As Boolean = False, Optional NotFocus As Boolean = False)
        Dim I As Integer
        Dim tmpCode As String
        Dim OK As Boolean
        ' seekCode is used as a regex pattern, so characters such as . or ( keep their regex
        ' meaning, and a match anywhere in the value counts.
        Dim IsMatch As Func(Of String, Boolean) = Function(Value)
                                                      If Regex.IsMatch(Value, seekCode, RegexOptions.IgnoreCase) Then ' 대소문자 구분 없이 찾게 해줌
                                                          Return True
                                                      Else
                                                          Return False
                                                      End If
                                                  End Function

        With Spread.ActiveSheet
            OK = False
            If NotSort Then
                ' Starting one below the active row makes repeated calls step to the next match
                ' instead of finding the same row again.
                For I = .ActiveRowIndex + 1 To .GetLastNonEmptyRow(NonEmptyItemFlag.Data)
                    ' Appending an empty string turns a Nothing value into an empty string before
                    ' matching.
                    tmpCode = .Cells(I, Col).Value & ""
                    OK = IsMatch(tmpCode)
                    If OK Then Exit For
                Next I

                If Not OK Then
                    ' The second pass wraps around and includes the active row, so a sole match
                    ' there is still found.
                    For I = 0 To .ActiveRowIndex
                        tmpCode = .Cells(I, Col).Value & ""
                        OK = IsMatch(tmpCode)
                        If OK Then Exit For
                    Next I
                End If
            Else
                ' Sorting ascending first means the first prefix hit is the first candidate in
                ' sort order.
                .SortRows(Col, True, False)
                For I = 0 To .GetLastNonEmptyRow(NonEmptyItemFlag.Data)
                    tmpCode = .Cells(I, Col).Value & ""
                    ' InStr returning 1 means seekCode occurs at the very start of the text; e.g.
                    ' seekCode "ab" matches "ABC" but not "CAB".
                    If InStr(1, tmpCode, seekCode, CompareMethod.Text) = 1 Then
                        OK = True
                        Exit For
                    End If
                Next I
            End If
        End With
        If OK Then
            With Spread
                If Not NotFocus Then .Focus()
                .ActiveSheet.SetActiveCell(I, Col)
                ' Scrolls viewport 0 so that the found row is the top visible row.
                .SetViewportTopRow(0, I)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Walks the control tree under MyForm depth-first. Every Spread grid it finds gets arrow
    ''' cursors for normal and locked cells, and Ctrl+C is bound to the copy-as-string action while
    ''' the grid is focused.
    ''' </summary>
    Public Function SpreadSetCursor(ByVal MyForm As Control) As String
        Try
            For Each ctrl As Control In MyForm.Controls
                If TypeOf ctrl Is FpSpread Then
                    With CType(ctrl, FpSpread)
                        .SetCursor(CursorType.Normal, Cursors.Arrow)
                        .SetCursor(CursorType.LockedCell, Cursors.Arrow)
                        .GetInputMap(InputMapMode.WhenFocused).Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.ClipboardCopyAsString)
                    End With
                End If
                ' Recursion reaches grids nested in panels, tabs or other containers.
                If ctrl.HasChildren Then SpreadSetCursor(ctrl)
            Next
        Catch ex As Exception
            SpreadSetCursor = ex.Message
        Finally
            SpreadSetCursor = Space(1)
        End Try
    End Function

    ''' <summary>
    ''' Same walk as the other overload, but with NotCopyString True the Ctrl+C binding is left as
    ''' the grid already has it; the flag is passed down the recursion, so nested grids get the same
    ''' choice.
    ''' </summary>
    Public Function SpreadSetCursor(ByVal MyForm As Control, Optional ByVal NotCopyString As Boolean = False) As String
        Try
            For Each ctrl As Control In MyForm.Controls
                If TypeOf ctrl Is FpSpread Then
                    With CType(ctrl, FpSpread)
                        .SetCursor(CursorType.Normal, Cursors.Arrow)
                        .SetCursor(CursorType.LockedCell, Cursors.Arrow)

                        If NotCopyString Then
                        Else
                            .GetInputMap(InputMapMode.WhenFocused).Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.ClipboardCopyAsString)
                        End If

                    End With
                End If
                If ctrl.HasChildren Then SpreadSetCursor(ctrl, NotCopyString)
            Next
        Catch ex As Exception
            SpreadSetCursor = ex.Message
        Finally
            SpreadSetCursor = Space(1)
        End Try
    End Function

    ''' <summary>
    ''' Ends edit mode when the cursor leaves the grid's inner area. The area starts at the grid's
    ''' screen top-left and stops 10 pixels short of the vertical and horizontal scroll bars;
    ''' touching a limit also counts as outside.
    ''' </summary>
    Public Sub SprMouseOutCheck(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim enter_spr As FpSpread = CType(sender, FpSpread)

        ' PointToScreen of the origin converts the grid's client origin to screen coordinates, so
        ' it can be compared with Cursor.Position, which is in screen coordinates.
        Dim screenPoint As Point = enter_spr.PointToScreen(Point.Empty)
        Dim pointX As Integer = screenPoint.X
        Dim pointY As Integer = screenPoint.Y
        ' Example: a grid at screen (100, 200), sized 400 by 300, with 17-pixel scroll bars gives
        ' right limit 100 + 400 - 17 - 10 = 473 and bottom limit 200 + 300 - 17 - 10 = 473; a
        ' cursor at x 480 ends editing.
        Dim pointRight As Integer = (screenPoint.X + enter_spr.Width) - enter_spr.VerticalScrollBar.Size.Width - 10
        Dim pointBottom As Integer = (screenPoint.Y + enter_spr.Height) - enter_spr.HorizontalScrollBar.Size.Height - 10
        Dim cPoint As Point = New Point(Cursor.Position)
        If cPoint.X <= pointX Or cPoint.X >= pointRight Or cPoint.Y <= pointY Or cPoint.Y >= pointBottom Then
            enter_spr.EditMode = False
        End If
    End Sub

    ''' <summary>
    ''' Positions MyControl over column ColumnIndex of sheet aSheet and matches its width to the
    ''' column. The horizontal offset adds the widths of visible columns left of the target, skips
    ''' those scrolled out of view, and adds the row header width. The vertical offset adds the
    ''' heights of the first headerRow column header rows. Nothing happens unless aSheet is the
    ''' active sheet.
    ''' </summary>
    Public Sub SprHeader_Ctrl(ByVal Spread As FpSpread, ByVal ColumnIndex As Integer, ByVal MyControl As Object, Optional ByVal aSheet As Integer = 0, Optional ByVal headerRow As Integer = -1)
        '칼럼의 인덱스를 받아서 행 헤더를 제외한 그 칼럼의 가로 위치를 찾아준다. 그 위치에 부여받은 컨트롤을 위치 시트뷰의 행 높이를 받아서 
        '해더의 높이 만큼 위치하게 한다.  
        Dim leftV As Integer = 0
        Dim Gap As Integer = 0
        If Spread.ActiveSheetIndex <> aSheet Then Return
        If MyControl Is Nothing Then Return
        With Spread.Sheets(aSheet)
            Dim HeaderHeight As Integer = 0
            ' Positions are in the grid's parent coordinates, starting from the grid's Left and
            ' Top.
            Dim TopV As Integer = Spread.Top
            ' 헤더가 있으면
            If headerRow >= 0 And Spread.ActiveSheet.ColumnHeaderVisible = True Then
                Dim VHeight As Integer = 0
                For T As Integer = 0 To headerRow - 1
                    VHeight = CInt(.ColumnHeader.Rows(T).Height)
                    ' A height of -1 is replaced by 20 pixels.
                    If VHeight = -1 Then VHeight = 20
                    TopV = TopV + VHeight
                Next
            End If
            For Each sheetColumn As Column In .Columns
                If sheetColumn.Visible Then
                    Dim frozenColumnCount As Integer = Spread.ActiveSheet.FrozenColumnCount
                    ' Number of non-frozen columns scrolled off to the left of viewport 0; their
                    ' widths must not count toward the offset.
                    Dim leftFixedColumnCount As Integer = Spread.GetViewportLeftColumn(0) - frozenColumnCount

                    If sheetColumn.Index = ColumnIndex Then
                        If Spread.ActiveSheet.RowHeaderVisible = True Then
                            ' The row header width is added once, since Exit For follows.
                            Gap += Spread.GetRowHeaderRectangle(0).Width
                        Else
                            Gap = 0
                        End If
                        MyControl.Width = sheetColumn.Width
                        ' HeaderHeight stays 0 here. Example: grid at Left 10, row header 40 wide,
                        ' visible columns 0 and 1 of widths 60 and 80 before target column 2 gives
                        ' X = 10 + 140 + 40 - 0 + 1 = 191.
                        MyControl.Location = New Point(Spread.Left + leftV + Gap - HeaderHeight + 1, TopV)
                        Exit For
                    ElseIf leftFixedColumnCount > 0 Then
                        Dim aColumn As Integer = sheetColumn.Index
                        ' Example: 1 frozen column and viewport left column 3 give
                        ' leftFixedColumnCount 2, so columns 1 and 2 are skipped while column 0
                        ' still counts.
                        If aColumn >= frozenColumnCount AndAlso aColumn <= (frozenColumnCount + leftFixedColumnCount) - 1 Then
                            Continue For
                        End If
                    End If
                    leftV += sheetColumn.Width
                End If
            Next sheetColumn
        End With
    End Sub

    ''' <summary>
    ''' Exports the active sheet to .xls with column headers and without row headers, asking the
    ''' user for a file name.
    ''' </summary>
    Public Sub SaveExcel(ByVal Title As String, ByVal FpSpread As FpSpread, Optional MsgYn As Boolean = True)
        ExcelSaveEvent(Title, FpSpread, False, True, False, MsgYn, False)
    End Sub
    ''' <summary>
    ''' Exports to .xls with the caller's choice of row and column header output.
    ''' </summary>
    Public Sub SaveExcel(ByVal Title As String, ByVal FpSpread As FpSpread, ByVal RowHeaderVisible As Boolean, ByVal ColumnHeaderVisible As Boolean, Optional MsgYn As Boolean = True)
        ExcelSaveEvent(Title, FpSpread, RowHeaderVisible, ColumnHeaderVisible, False, MsgYn, False)
    End Sub
    ''' <summary>
    ''' Full form: isXlsx chooses the xlsx format and filter, and notDate drops the date suffix from
    ''' the suggested file name.
    ''' </summary>
    Public Sub SaveExcelXlsx(ByVal Title As String, ByVal FpSpread As FpSpread, ByVal RowHeaderVisible As Boolean, ByVal ColumnHeaderVisible As Boolean, ByVal isXlsx As Boolean, Optional MsgYn As Boolean = True, Optional notDate As Boolean = False)
        ExcelSaveEvent(Title, FpSpread, RowHeaderVisible, ColumnHeaderVisible, isXlsx, MsgYn, notDate)
    End Sub

    ''' <summary>
    ''' Shared export path. It refuses an empty sheet, shows a save dialog, builds save flags from
    ''' the options and saves the grid. Any exception, including one from SaveExcel, is caught and
    ''' reported only when MsgYn is True.
    ''' </summary>
    Private Sub ExcelSaveEvent(ByVal Title As String, ByVal FpSpread As FpSpread, ByVal RowHeaderVisible As Boolean, ByVal ColumnHeaderVisible As Boolean, ByVal isXlsx As Boolean, Optional MsgYn As Boolean = True, Optional notDate As Boolean = False)
        Dim dlgFile As New SaveFileDialog
        Dim strFile As String
        Dim saveFlag As ExcelSaveFlags
        Dim excelFm As String = If(isXlsx = True, "xlsx", "xls")
        ' The index is captured before the dialog, so protection is toggled on the sheet that was
        ' active at the start.
        Dim i As Integer = FpSpread.ActiveSheetIndex


        ' GetLastNonEmptyRow returns -1 when no cell holds data, which stops the export before any
        ' dialog opens.
        If FpSpread.ActiveSheet.GetLastNonEmptyRow(NonEmptyItemFlag.Data) < 0 Then
            MessageBoxEx.Show("엑셀 저장 할 자료가 없습니다. 조회 후 엑셀 저장하세요.!!!", "다 온 시 스 템 (주)", MessageBoxButtons.OK)
            Exit Sub
        End If

        Try
            With dlgFile
                ' The suggested name is Title, a space and today's date; e.g. Title "Stock" gives
                ' "Stock " followed by the formatted date. With notDate True it is Title alone.
                .FileName = Title + If(notDate = False, " " & Format(Date.Now, "yyyy/MM/dd"), "")
                .Title = Title & "저장"
                .Filter = "(*." & excelFm & ")|*." & excelFm & "|(*.csv)|*.csv|All files (*.*)|*.*"
                ' FilterIndex 1 preselects the Excel entry built from excelFm.
                .FilterIndex = 1
                .RestoreDirectory = True

                ' Cancelling the dialog skips both the save and the confirmation message.
                If (.ShowDialog() = DialogResult.OK) Then
                    strFile = .FileName
                    If (Not (strFile = "")) Then
                        ' Protection is lifted for the save and set again in the Finally, so the
                        ' sheet is left protected even if SaveExcel throws; the outer Catch then
                        ' shows the failure message.
                        FpSpread.Sheets(i).Protect = False
                        ' Starts from a fixed base set of flags; each enabled option then adds its
                        ' own bit with Or.
                        saveFlag = 136

                        If RowHeaderVisible Then
                            saveFlag = saveFlag Or 2
                        End If

                        If ColumnHeaderVisible Then
                            saveFlag = saveFlag Or 4
                        End If
                        If isXlsx Then
                            saveFlag = saveFlag Or 16
                        End If
                        Try
                            FpSpread.SaveExcel(strFile, saveFlag)
                        Finally
                            FpSpread.Sheets(i).Protect = True
                        End Try
                    End If
                    ' The success message appears whenever the dialog returned OK and no exception
                    ' was raised.
                    If MsgYn = True Then MessageBoxEx.Show("저장되었습니다.", "다 온 시 스 템 (주)", MessageBoxButtons.OK)
                End If
            End With
        Catch ex As Exception
            If MsgYn = True Then MessageBoxEx.Show("저장되지 않았습니다.", "다 온 시 스 템 (주)", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Wires the dropdown handler below to one grid. Each call adds another handler, so call it
    ''' once per grid.
    ''' </summary>
    Public Sub SprComboEditErrFix(ByVal Fpspread As FpSpread)
        AddHandler Fpspread.ComboDropDown, AddressOf SprComboDropDownErrFix_DropDown
    End Sub

    ''' <summary>
    ''' Forms timer with its default interval, used to run Timer after a dropdown; it is shared by
    ''' every grid wired through SprComboEditErrFix.
    ''' </summary>
    Private WithEvents myTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Grid whose combo is waiting for the tick. Each dropdown overwrites it and the tick sets it
    ''' to Nothing, so only the latest dropdown is restored.
    ''' </summary>
    Private SprTimerObj As New FpSpread

    ''' <summary>
    ''' On dropdown, sets Editable to False on the active cell's combo type, or on the column's when
    ''' the cell has none, then starts the timer, which sets it back to True. sender is late bound,
    ''' so ActiveSheet and the cell members are resolved at run time.
    ''' </summary>
    Private Sub SprComboDropDownErrFix_DropDown(ByVal sender As Object, ByVal e As EditorNotifyEventArgs)
        Dim MyCombo As New CellType.ComboBoxCellType

        With sender.ActiveSheet
            ' 활성화 되어 있는 Cell에 콤보박스셀타입이 있으면
            If .cells(.Activerowindex, .ActiveColumnindex).CellType IsNot Nothing AndAlso .Cells(.ActiveRowindex, .ActiveColumnindex).CellType.ToString = "ComboBoxCellType" Then
                ' 활성화 되어 있는 Cell에 콤보박스셀타입 Editable을 해제한다.
                MyCombo = .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType
                ' Disable
                MyCombo.Editable = False
                .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType = MyCombo

                SprTimerObj = sender
                myTimer.Start()
            ElseIf .Columns(.ActiveColumnIndex).CellType IsNot Nothing AndAlso .Columns(.ActiveColumnIndex).CellType.ToString = "ComboBoxCellType" Then
                MyCombo = .Columns(.ActiveColumnIndex).CellType
                ' Disable
                MyCombo.Editable = False
                .Columns(.ActiveColumnIndex).CellType = MyCombo

                SprTimerObj = sender
                myTimer.Start()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles myTimer.Tick, so it runs only after a dropdown has started the timer. Stopping the
    ''' timer first gives each dropdown a single restore.
    ''' </summary>
    Private Sub Timer() Handles myTimer.Tick
        Dim MyCombo As New CellType.ComboBoxCellType

        myTimer.Stop()

        ' This works on whatever cell is active when the tick fires, not on the cell captured at
        ' dropdown time; like the dropdown handler it checks the cell type before the column type.
        With SprTimerObj.ActiveSheet
            ' 활성화 되어 있는 Cell에 콤보박스셀타입에 Editable을 취소한다.
            If .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType IsNot Nothing AndAlso .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType.ToString = "ComboBoxCellType" Then
                MyCombo = .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType

                ' Layout is suspended only around the Editable change; the type is assigned back
                ' after ResumeLayout.
                SprTimerObj.SuspendLayout()

                MyCombo.Editable = True

                SprTimerObj.ResumeLayout(True)

                .Cells(.ActiveRowIndex, .ActiveColumnIndex).CellType = MyCombo
            ElseIf .Columns(.ActiveColumnIndex).CellType IsNot Nothing AndAlso .Columns(.ActiveColumnIndex).CellType.ToString = "ComboBoxCellType" Then
                MyCombo = .Columns(.ActiveColumnIndex).CellType

                SprTimerObj.SuspendLayout()

                MyCombo.Editable = True

                SprTimerObj.ResumeLayout(True)

                .Columns(.ActiveColumnIndex).CellType = MyCombo
            End If
        End With

        SprTimerObj = Nothing
    End Sub

    ''' <summary>
    ''' Write-only switch over the column widths of the grid's active sheet. Setting True snapshots
    ''' every width into PrtCol; setting False writes them back once and discards the snapshot. A
    ''' Nothing grid is ignored. PrtSet sets it False after printing and when the user answers No.
    ''' </summary>
    Public WriteOnly Property PrtWidth(ByVal Fpspread As FpSpread) As Boolean
        Set(value As Boolean)
            If Fpspread Is Nothing Then Return

            With Fpspread.ActiveSheet
                If value = True Then
                    ' ReDim discards any earlier snapshot; a sheet with 5 columns gives PrtCol(0)
                    ' to PrtCol(4).
                    ReDim PrtCol(.ColumnCount - 1)
                    For Nums As Integer = 0 To .ColumnCount - 1
                        PrtCol(Nums) = .GetColumnWidth(Nums)
                    Next
                    PrintColumnsSaved = True
                Else

                    If PrintColumnsSaved = True Then
                        ' Resizing to the current column count keeps the loop below inside the
                        ' array when the column count changed since the snapshot.
                        ReDim Preserve PrtCol(.ColumnCount - 1)
                        For Nums As Integer = 0 To .ColumnCount - 1
                            .SetColumnWidth(Nums, PrtCol(Nums))
                        Next
                        ' Shrinks the array back to one element after the restore.
                        ReDim PrtCol(0)
                        PrintColumnsSaved = False
                    End If

                End If

            End With
        End Set
    End Property
    ''' <summary>
    ''' Prints the active sheet with a title line and a second header line holding the print date,
    ''' HeaderMyung and page x of y. It adds an optional right-aligned footer and takes its layout
    ''' from PrtOption. Without ShowPrintDialog the user is asked first, and No restores the saved
    ''' widths and returns. PrtOption reads "left,right,top,bottom,zoom,orientation"; the default
    ''' "40,40,50,50,1.0,P" gives margins 40, 40, 50, 50, zoom 1.0 and portrait.
    ''' </summary>
    Public Sub PrtSet(ByVal FpSpread As FpSpread, ByVal TitleMyung As String, ByVal HeaderMyung As String, Optional ByVal FooterMyung As String = "", Optional ByVal PrtOption As String = "40,40,50,50,1.0,P", Optional ByVal PrtYmd As String = "", Optional ByVal ShowPrintDialog As Boolean = False, Optional ByVal Preview As Boolean = False, Optional UseSmartPrint As Boolean = False)

        Dim MyHead As String
        Dim MyFoot As String
        Dim PInfo As PrintInfo
        Dim PrtTmp() As String

        ' Builds a left-aligned empty header line whose font size sets its height and /n ends the
        ' line, so LineSpacing(30) leaves a taller gap than LineSpacing(15).
        Dim LineSpacing As Func(Of Integer, String) = Function(ByVal fontSize As Integer) "/l/fz""" & fontSize & """ /n"


        ' An empty sheet stops here with a message and leaves the saved widths untouched.
        If FpSpread.ActiveSheet.GetLastNonEmptyRow(NonEmptyItemFlag.Data) < 0 Then
            MessageBoxEx.Show("출력할 자료가 없습니다. !!!", "다 온 시 스 템 (주)", MessageBoxButtons.OK)
            Exit Sub
        Else
            If ShowPrintDialog = False Then
                If MessageBoxEx.Show("출력하시겠습니까?", "다 온 시 스 템 (주)", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    PrtWidth(FpSpread) = False
                    Exit Sub
                End If
            End If

            ' A parsable PrtYmd is normalised to yyyy-MM-dd; anything else, including the empty
            ' default, becomes today's date.
            If IsDate(PrtYmd) = True Then
                PrtYmd = Format(CDate(PrtYmd), "yyyy-MM-dd")
            Else
                PrtYmd = Format(Date.Now, "yyyy-MM-dd")
            End If

            ' The parts are assigned to numeric properties by implicit conversion, so fewer than
            ' six entries or a non-number raises an exception inside the Try below.
            PrtTmp = PrtOption.Split(",")
            PInfo = FpSpread.ActiveSheet.PrintInfo
            ' The empty Catch swallows any failure, so printing still runs with whatever settings
            ' were applied before the failing line.
            Try
                ' Header codes: /c, /l and /r choose the centre, left and right section, /fn and
                ' /fz set the font name and size, and /p and /pc insert the page number and the
                ' page count.
                MyHead = "/c/fn""돋움""/fz""18""/fb1/fs1/f1" & TitleMyung
                MyFoot = Space(2) & "/l/fn""돋움""/fz""10""/fb1/fu0/fs2/f2 출력일자: " & PrtYmd & "/c/fn""돋움""/fz""10""/fb1/fu0/fs2/f2" & HeaderMyung & "/r/fn""돋움""/fz""10""/fb1/fu0/fs2/f2 페이지: /p///pc"
                PInfo.Header = MyHead & LineSpacing(30) & MyFoot & LineSpacing(15)

                ' The footer is only set when text is given, so an empty FooterMyung keeps
                ' whatever footer PrintInfo already had.
                If FooterMyung <> "" Then PInfo.Footer = "/r/fn""돋움""/fz""12""/fb1/fu0/fs2/f2" & FooterMyung

                PInfo.PrintType = PrintType.All
                PInfo.Centering = Centering.Horizontal

                PInfo.Margin.Left = PrtTmp(0)
                PInfo.Margin.Right = PrtTmp(1)
                PInfo.Margin.Top = PrtTmp(2)
                PInfo.Margin.Bottom = PrtTmp(3)

                PInfo.ZoomFactor = PrtTmp(4)

                ' Orientation letters other than P or L, in either case, leave the orientation
                ' unchanged.
                If UCase(PrtTmp(5)) = "P" Then
                    PInfo.Orientation = FarPoint.Win.Spread.PrintOrientation.Portrait
                ElseIf UCase(PrtTmp(5)) = "L" Then
                    PInfo.Orientation = FarPoint.Win.Spread.PrintOrientation.Landscape
                End If

                PInfo.BestFitRows = True
                PInfo.ShowColor = True
                PInfo.Preview = Preview
                PInfo.ShowPrintDialog = ShowPrintDialog
                ' Smart print tries landscape, then scales from 1 down to 0.6 in steps of 0.1 to
                ' fit the sheet one page wide; 1000 pages tall leaves the height practically
                ' unlimited.
                If UseSmartPrint Then
                    'Create a new SmartPrintRuleCollection.
                    Dim smartPrintRules As New SmartPrintRulesCollection
                    'Add the Landscape rule to a SmartPrintRulesCollection.
                    smartPrintRules.Add(New LandscapeRule(ResetOption.None))
                    'Add the ScaleRule to a SmartPrintRulesCollection.
                    smartPrintRules.Add(New ScaleRule(ResetOption.All, 1, 0.6F, 0.1F))
                    'Apply the rules to the SmartPrintRules property of the PrintInfo object.
                    PInfo.SmartPrintRules = smartPrintRules
                    PInfo.SmartPrintPagesWide = 1
                    PInfo.SmartPrintPagesTall = 1000
                    PInfo.UseSmartPrint = True
                End If
            Catch

            End Try
        End If

        ' Prints the active sheet by index; with Preview or ShowPrintDialog set on PrintInfo, the
        ' preview or the print dialog comes first.
        FpSpread.PrintSheet(FpSpread.ActiveSheetIndex)
        PInfo = Nothing
        ' DoEvents lets pending window messages run before the widths are restored.
        Application.DoEvents()

        ' Restores the widths saved with PrtWidth(True), if any.
        PrtWidth(FpSpread) = False
    End Sub

    ''' <summary>
    ''' Writes StrValue into the top-left cell of a block with the given font and alignment,
    ''' defaulting to a 10-point font of the named face. RowCnt by ColCnt cells are merged only when
    ''' the block is larger than one cell.
    ''' </summary>
    Public Sub AddSpanSet(ByVal SpreadSheetView As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal RowCnt As Integer, ByVal ColCnt As Integer, ByVal StrValue As String, Optional ByVal Font As System.Drawing.Font = Nothing, Optional ByVal HorizontalAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, Optional ByVal VerticalAlign As CellVerticalAlignment = CellVerticalAlignment.Center)

        With SpreadSheetView
            If Font Is Nothing Then Font = New System.Drawing.Font("돋움", 10)
            .Cells(Row, Col).Value = StrValue
            .Cells(Row, Col).Font = Font
            .Cells(Row, Col).HorizontalAlignment = HorizontalAlign
            .Cells(Row, Col).VerticalAlignment = VerticalAlign

            ' Example: RowCnt 1 and ColCnt 3 merge three cells across; 1 by 1 adds no span.
            If RowCnt > 1 Or ColCnt > 1 Then .AddSpanCell(Row, Col, RowCnt, ColCnt)

        End With
    End Sub

    Public Sub BorderSet(ByVal SpreadSheetView As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, Optional ByVal BorderSide As ComplexBorderSide = Nothing, Optional ByVal Left As Boolean = False, Optional ByVal Top As Boolean = False, Optional ByVal Right As Boolean = False, Optional ByVal Bottom As Boolean = False)
        ' Passes every argument unchanged to clsSpread.BorderSet.
        pelnodexModCommon.clsSpread.BorderSet(SpreadSheetView, Row, Col, Row2, Col2, BorderSide, Left, Top, Right, Bottom)
    End Sub

    ''' <summary>
    ''' Turns the top-left cell into a multiline text cell that shows a filled or empty box glyph
    ''' for Checked. CheckMarkAlign places the glyph left, right, above or below StrValue, and the
    ''' block is merged RowCnt by ColCnt. The result is plain text, not a clickable check box.
    ''' </summary>
    Public Sub CheckBoxSet(ByVal SpreadSheetView As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal RowCnt As Integer, ByVal ColCnt As Integer, ByVal StrValue As String, Optional ByVal Font As System.Drawing.Font = Nothing, Optional ByVal Checked As Boolean = False, Optional ByVal HorizontalAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, Optional ByVal VerticalAlign As CellVerticalAlignment = CellVerticalAlignment.Center, Optional ByVal CheckMarkAlign As String = "L")
        Dim BoxChk As String

        With SpreadSheetView
            If Checked = True Then
                BoxChk = "▣"
            Else
                BoxChk = "□"
            End If

            If Font Is Nothing Then Font = New System.Drawing.Font("돋움", 9)
            ' use textcelltype

            .Cells(Row, Col).CellType = New CellType.TextCellType With {.Multiline = True}

            '3. 값을 입력한다.
            If Trim(StrValue) = "" Then
                ' Blank or whitespace-only text shows only the glyph.
                .Cells(Row, Col).Value = BoxChk
            Else
                ' Alignment codes other than L, R, T or B leave the cell value untouched.
                Select Case UCase(CheckMarkAlign)
                    Case "L" : .Cells(Row, Col).Value = BoxChk & " " & StrValue
                    Case "R" : .Cells(Row, Col).Value = StrValue & " " & BoxChk
                    ' T and B put a line break between glyph and text, which is why the text cell
                    ' type is multiline.
                    Case "T" : .Cells(Row, Col).Value = BoxChk & vbNewLine & StrValue
                    Case "B" : .Cells(Row, Col).Value = StrValue & vbNewLine & BoxChk
                End Select
            End If

            .Cells(Row, Col).Font = Font
            .Cells(Row, Col).HorizontalAlignment = HorizontalAlign
            .Cells(Row, Col).VerticalAlignment = VerticalAlign

            ' Unlike AddSpanSet, this always calls AddSpanCell, even for a 1 by 1 block.
            .AddSpanCell(Row, Col, RowCnt, ColCnt)
        End With

    End Sub

    ''' <summary>
    ''' Merges the block first, then puts the image in its top-left cell with a stretching image
    ''' cell type so that it fills the merged area.
    ''' </summary>
    Public Sub ImageSet(ByVal SpreadSheetView As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal RowCnt As Integer, ByVal ColCnt As Integer, ByVal tImage As System.Drawing.Image)

        SpreadSheetView.AddSpanCell(Row, Col, RowCnt, ColCnt)

        With SpreadSheetView
            SpreadSheetView.Cells(Row, Col).CellType = New CellType.ImageCellType With {.Style = RenderStyle.Stretch}
            .Cells(Row, Col).Value = tImage
        End With

    End Sub

    ''' <summary>
    ''' Selects a combo item by its ItemData value. The cell's value becomes the Items entry at the
    ''' same index as the first matching ItemData; without a match the value is left as it was, and
    ''' the cell is left-aligned either way. The cell's own type must be a combo type.
    ''' </summary>
    Public Sub ComboValueSetting(ByVal sprObj As FpSpread, ByVal Row As Integer, ByVal Col As Integer, ByVal Value As String)
        ' 해당 Cell의 ItemData에 입력한 데이타로 찾아 Select 한다.
        Dim lngCount As Integer

        With sprObj.ActiveSheet
            Dim MyCombo As New CellType.ComboBoxCellType
            MyCombo = .Cells.Get(Row, Col).CellType

            ' Counting from 1 and indexing with lngCount - 1 covers indexes 0 to Count - 1; an
            ' empty ItemData runs no iterations.
            For lngCount = 1 To MyCombo.ItemData.Count
                ' ItemData 배열은 0부터 시작한다.
                If MyCombo.ItemData(lngCount - 1).ToString = Value Then
                    .Cells.Get(Row, Col).Value = MyCombo.Items(lngCount - 1)
                    Exit For
                End If
            Next

            .Cells(Row, Col).HorizontalAlignment = CellHorizontalAlignment.Left
        End With
    End Sub

    ''' <summary>
    ''' On a right click in the data area, moves the active cell to the clicked cell unless the user
    ''' holds a block selection, so that a context menu can act on that block. Several ranges, or
    ''' one range of more than one row, keep the active cell where it is.
    ''' </summary>
    Public Sub SetActiveCell_RClick(ByVal Spread As FpSpread, ByVal e As CellClickEventArgs)
        If e.Button = MouseButtons.Right And e.ColumnHeader = False Then
            With Spread.ActiveSheet

                If .GetSelections.Count > 1 Then Exit Sub

                ' OrElse keeps GetSelection(0) from being called when there is no selection.
                If .SelectionCount = 0 OrElse .GetSelection(0).RowCount = 1 Then
                    .SetActiveCell(e.Row, e.Column)
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' True when sheet nSheet has more than one selected range, or one range covering several rows;
    ''' a single-row selection or no selection gives False.
    ''' </summary>
    Public Function IsBlockedSpread(ByVal Spread As FpSpread, Optional ByVal nSheet As Integer = 0) As Boolean
        Dim ss As SheetView = Spread.Sheets(nSheet)
        ' Example: one selection of 3 rows gives True; one selection of 1 row by 5 columns gives
        ' False.
        IsBlockedSpread = If(ss.SelectionCount > 0 AndAlso (ss.SelectionCount > 1 Or ss.GetSelection(0).RowCount > 1), True, False)
    End Function

    ''' <summary>
    ''' Replaces the grid's block drag with a full-row move. The default drop is cancelled, and rows
    ''' RowBegin to RowEnd are moved so that they start at DestinationRowBegin, all columns
    ''' included.
    ''' </summary>
    Public Sub SpreadDragDrop(ByVal Sv As SheetView, ByVal e As DragDropBlockEventArgs)
        '2019 . 01 . 발표에 만들어봄

        e.Cancel = True
        Dim RowCnt As Integer
        With Sv

            RowCnt = e.RowEnd - e.RowBegin + 1

            ' Dropping on the starting row does nothing; negative or past-the-end start or
            ' destination rows are ignored too.
            If e.RowBegin = e.DestinationRowBegin Then Exit Sub

            If e.RowBegin < 0 Or e.DestinationRowBegin < 0 Or e.RowBegin > .RowCount - 1 Or e.DestinationRowBegin > .RowCount - 1 Then Exit Sub

            ' Moving up: inserting rows at the destination pushes the source down by RowCnt.
            ' Example: moving rows 5-6 to row 2 inserts at 2, copies rows 7-8 into 2-3, then
            ' removes 7-8.
            If e.RowBegin > e.DestinationRowBegin Then
                .AddRows(e.DestinationRowBegin, RowCnt)
                ' The final False makes CopyRange copy whole cells, formatting included, rather
                ' than data only.
                .CopyRange(e.RowBegin + RowCnt, 0, e.DestinationRowBegin, 0, RowCnt, .ColumnCount, False)
                .RemoveRows(e.RowBegin + RowCnt, RowCnt)
            Else
                ' Moving down: the copy goes RowCnt rows past the destination, because removing
                ' the source afterwards shifts everything up by RowCnt. Example: moving rows 2-3
                ' to row 6 inserts at 8, copies 2-3 into 8-9 and removes 2-3, which leaves the
                ' block at 6-7.
                .AddRows(e.DestinationRowBegin + RowCnt, RowCnt)
                .CopyRange(e.RowBegin, 0, e.DestinationRowBegin + RowCnt, 0, RowCnt, .ColumnCount, False)
                .RemoveRows(e.RowBegin, RowCnt)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps the active row with the row above (UP) or below, keeping the active column. It inserts
    ''' a blank row, copies one row into it and removes the original. An empty sheet, or the top or
    ''' bottom edge, leaves everything as it is.
    ''' </summary>
    Public Sub SpreadRow_UPandDown(ByVal Sv As SheetView, ByVal UP As Boolean)
        With Sv
            If .RowCount = 0 Then Exit Sub
            Dim ActiveRow As Integer = .ActiveRowIndex

            If UP Then
                If ActiveRow = 0 Then Exit Sub
                Dim Nums As Integer = ActiveRow - 1
                ' Example UP with active row 4: a blank row goes in at 3, pushing old row 3 to 4
                ' and the active row to 5. Row 5 is copied into 3 and removed, so the active row's
                ' content sits at 3 above the old row 3.
                .AddRows(Nums, 1)
                .CopyRange(ActiveRow + 1, 0, Nums, 0, 1, .ColumnCount, False)
                .RemoveRows(ActiveRow + 1, 1)
                .SetActiveCell(Nums, .ActiveColumnIndex)
            Else
                If ActiveRow = .RowCount - 1 Then Exit Sub
                Dim Nums As Integer = ActiveRow
                ' Example down with active row 4: a blank row goes in at 4, pushing the active row
                ' to 5 and its lower neighbour to 6. Row 6 is copied into 4 and removed, so the
                ' neighbour is now above and the active row stays at 5, where the cell is set.
                .AddRows(Nums, 1)
                .CopyRange(ActiveRow + 2, 0, Nums, 0, 1, .ColumnCount, False)
                .RemoveRows(ActiveRow + 2, 1)
                .SetActiveCell(Nums + 1, .ActiveColumnIndex)
            End If
        End With
    End Sub


    '########################## 함께 사용해야 함 창고관리에서 참조함  'SprNode_ButtonClicked, SprNode_ButtonClicked_Desc
    Public Sub Node_Create(ByVal Sv As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal NodeKey As String, Optional ByVal NodeCaption As String = "", Optional ByVal TruePicture As System.Drawing.Bitmap = Nothing, Optional ByVal FalsePicture As System.Drawing.Bitmap = Nothing, Optional ByVal PicSize As Size = Nothing)
        '노드만들기
        Dim CbCt As New CellType.CheckBoxCellType With {.Caption = NodeCaption}
        ' TNImg and FNImg stay Nothing when no picture is given, and are then assigned as the
        ' check box pictures for that state.
        Dim TNImg As Bitmap
        Dim FNImg As Bitmap

        ' Nothing for PicSize equals an empty Size, so the default is 16 by 16; both pictures are
        ' resized to PicSize.
        If PicSize = Nothing Then PicSize = New Size(16, 16)
        '이미지 설정
        If TruePicture IsNot Nothing Then TNImg = New Bitmap(TruePicture, PicSize)
        If FalsePicture IsNot Nothing Then FNImg = New Bitmap(FalsePicture, PicSize)

        With Sv
            CbCt.Picture(CheckBoxPictureIndex.[True]) = TNImg
            CbCt.Picture(CheckBoxPictureIndex.TruePressed) = TNImg
            CbCt.Picture(CheckBoxPictureIndex.[False]) = FNImg
            CbCt.Picture(CheckBoxPictureIndex.FalsePressed) = FNImg

            .Cells(Row, Col).CellType = CbCt
            ' The tag "Node_" plus the key marks the header cell; SubNode_Add gives child cells
            ' the same tag so SprNode_ButtonClicked can find them.
            .Cells(Row, Col).Tag = "Node_" & NodeKey
        End With
    End Sub

    ''' <summary>
    ''' Marks a child row of a string-tagged node. The cell gets the same "Node_key" tag and
    ''' CellText in silver, and the row tag records key, column and a visibility flag; e.g. key "A1"
    ''' in column 2, hidden, gives row tag "Node_A1_2_0".
    ''' </summary>
    Public Sub SubNode_Add(ByVal Sv As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal NodeKey As String, Optional ByVal CellText As String = "", Optional ByVal RowsVisible As Boolean = False)
        '활용 Sub
        With Sv
            .Cells(Row, Col).Tag = "Node_" & NodeKey
            .Cells(Row, Col).Value = CellText
            .Rows(Row).Visible = RowsVisible
            .Rows(Row).Tag = "Node_" & NodeKey & "_" & Col & "_" & IIf(RowsVisible = False, "0", "1")
            .Cells(Row, Col).ForeColor = Color.Silver
        End With
    End Sub


    ''' <summary>
    ''' ButtonClicked handler for string-tagged nodes: an unchecked node hides its child rows and a
    ''' checked node shows hidden ones. It scans every row below the node and acts on rows whose
    ''' cell in the clicked column carries the node's tag and is not itself a check box. It then
    ''' compares the key and column stored in the row tag and keeps the row tag's flag in step with
    ''' Rows.Visible.
    ''' </summary>
    Public Sub SprNode_ButtonClicked(sender As Object, e As EditorNotifyEventArgs)
        Dim FpSpread1 As FpSpread = sender
        Dim Ssheet As SheetView
        Dim RowNum As Integer
        Dim Text As String
        Dim Node As String

        With FpSpread1
            Ssheet = .ActiveSheet
            If TypeOf Ssheet.Cells(e.Row, e.Column).CellType Is CellType.CheckBoxCellType Then

                Dim nodeTag As Object = Ssheet.Cells(e.Row, e.Column).Tag
                ' Tags of other types are ignored; a Nothing tag fails the "Node" prefix check and
                ' exits.
                If nodeTag Is Nothing OrElse TypeOf nodeTag Is String Then
                    Node = .ActiveSheet.Cells(e.Row, e.Column).Tag
                    If Mid(Node, 1, 4) <> "Node" Then Exit Sub

                    Select Case Ssheet.Cells(e.Row, e.Column).Value
                        Case False
                            For RowNum = e.Row + 1 To Ssheet.RowCount - 1
                                If Ssheet.Cells(RowNum, e.Column).Tag = Node AndAlso Not TypeOf Ssheet.Cells(RowNum, e.Column).CellType Is CellType.CheckBoxCellType Then
                                    Text = Ssheet.Rows(RowNum).Tag
                                    Dim strSplit As String() = Split(Text, "_")
                                    ' A row tag with fewer than four parts ends the whole handler,
                                    ' not just the current row.
                                    If UBound(strSplit) < 3 Then Exit Sub
                                    ' Collapse matches on the key part and on either the clicked
                                    ' column or a row flagged visible; e.g. row tag "Node_A1_2_1"
                                    ' under node "Node_A1", clicked in column 2, becomes
                                    ' "Node_A1_2_0" and is hidden.
                                    If strSplit(1) = Split(Node, "_")(1) AndAlso (strSplit(2) = e.Column Or strSplit(3) = "1") Then
                                        Ssheet.Rows(RowNum).Tag = strSplit(0) & "_" & strSplit(1) & "_" & e.Column & "_0"
                                        Ssheet.Rows(RowNum).Visible = False
                                    End If
                                End If
                            Next
                        Case True
                            For RowNum = e.Row + 1 To Ssheet.RowCount - 1
                                If Not TypeOf Ssheet.Cells(RowNum, e.Column).CellType Is CellType.CheckBoxCellType Then
                                    If Ssheet.Cells(RowNum, e.Column).Tag = Node Then
                                        Text = Ssheet.Rows(RowNum).Tag
                                        Dim strSplit As String() = Split(Text, "_")
                                        If UBound(strSplit) < 3 Then Exit Sub
                                        ' Expand needs both key and column to match and the row to
                                        ' be flagged hidden, so only rows hidden for this column
                                        ' reappear.
                                        If strSplit(1) & strSplit(2) = Split(Node, "_")(1) & e.Column AndAlso (strSplit(2) = e.Column And strSplit(3) = "0") Then
                                            Ssheet.Rows(RowNum).Tag = strSplit(0) & "_" & strSplit(1) & "_" & e.Column & "_1"
                                            Ssheet.Rows(RowNum).Visible = True
                                        End If
                                    End If
                                End If
                            Next
                    End Select
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of SprNode_ButtonClicked with the states swapped: a checked node hides its child rows
    ''' and an unchecked one shows them.
    ''' </summary>
    Public Sub SprNode_ButtonClicked_Desc(sender As Object, e As EditorNotifyEventArgs)
        Dim FpSpread1 As FpSpread = sender
        Dim Ssheet As SheetView
        Dim RowNum As Integer
        Dim Text As String
        Dim Node As String

        With FpSpread1
            Ssheet = .ActiveSheet
            If TypeOf Ssheet.Cells(e.Row, e.Column).CellType Is CellType.CheckBoxCellType Then

                Dim nodeTag As Object = Ssheet.Cells(e.Row, e.Column).Tag
                If nodeTag Is Nothing OrElse TypeOf nodeTag Is String Then
                    Node = .ActiveSheet.Cells(e.Row, e.Column).Tag
                    If Mid(Node, 1, 4) <> "Node" Then Exit Sub

                    Select Case Ssheet.Cells(e.Row, e.Column).Value
                        Case True
                            For RowNum = e.Row + 1 To Ssheet.RowCount - 1
                                If Ssheet.Cells(RowNum, e.Column).Tag = Node AndAlso Not TypeOf Ssheet.Cells(RowNum, e.Column).CellType Is CellType.CheckBoxCellType Then
                                    Text = Ssheet.Rows(RowNum).Tag
                                    Dim strSplit As String() = Split(Text, "_")
                                    If UBound(strSplit) < 3 Then Exit Sub
                                    If strSplit(1) = Split(Node, "_")(1) AndAlso (strSplit(2) = e.Column Or strSplit(3) = "1") Then
                                        Ssheet.Rows(RowNum).Tag = strSplit(0) & "_" & strSplit(1) & "_" & e.Column & "_0"
                                        Ssheet.Rows(RowNum).Visible = False
                                    End If
                                End If
                            Next
                        Case False
                            For RowNum = e.Row + 1 To Ssheet.RowCount - 1
                                If Not TypeOf Ssheet.Cells(RowNum, e.Column).CellType Is CellType.CheckBoxCellType Then
                                    If Ssheet.Cells(RowNum, e.Column).Tag = Node Then
                                        Text = Ssheet.Rows(RowNum).Tag
                                        Dim strSplit As String() = Split(Text, "_")
                                        If UBound(strSplit) < 3 Then Exit Sub
                                        If strSplit(1) & strSplit(2) = Split(Node, "_")(1) & e.Column AndAlso (strSplit(2) = e.Column And strSplit(3) = "0") Then
                                            Ssheet.Rows(RowNum).Tag = strSplit(0) & "_" & strSplit(1) & "_" & e.Column & "_1"
                                            Ssheet.Rows(RowNum).Visible = True
                                        End If
                                    End If
                                End If
                            Next
                    End Select
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Maps trimmed Tag text to an index, for columns (Gubun 0) or rows (Gubun 1); any other Gubun
    ''' returns an empty dictionary. The first index with a given text wins, and untagged entries
    ''' share the empty-string key, which maps to the first of them.
    ''' </summary>
    Public Function Get_FpSpreadHeaderTagIndex(ByVal Spread As FpSpread, ByVal nSheet As Integer, ByVal Gubun As Integer) As Dictionary(Of String, Integer)
        ' 헤더의 열 Index Dictionary 얻기 구분 0 = Columns.Tag, 1 = Rows.Tag
        Dim Ret As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        With Spread.Sheets(nSheet)
            Dim TagText As String
            Select Case Gubun
                Case 0
                    For I As Integer = 0 To .ColumnCount - 1
                        TagText = Trim(.Columns(I).Tag)
                        If Ret.Keys.Contains(TagText) = False Then Ret.Add(TagText, I)
                    Next
                Case 1
                    For I As Integer = 0 To .RowCount - 1
                        TagText = Trim(.Rows(I).Tag)
                        If Ret.Keys.Contains(TagText) = False Then Ret.Add(TagText, I)
                    Next
            End Select
        End With
        Return Ret
    End Function


    '########################################## 20년 1월 28일 v1.14 리뉴 
    Private Structure SpreadNodeRecord
        ''' <summary>
        ''' True for the check box that opens and closes a node, False for its child cells.
        ''' </summary>
        Dim NodeHeader As Boolean
        ''' <summary>
        ''' Column the record was created in; the click handler compares it with the header's Col.
        ''' </summary>
        Dim Col As Integer
        ''' <summary>
        ''' Groups a header with its children; at the clicked column a different key ends the scan
        ''' or, with findContinue, is skipped.
        ''' </summary>
        Dim NodeKey As String
        ''' <summary>
        ''' Child visibility kept apart from Rows.Visible, so expanding a parent can restore a
        ''' child's own collapsed state.
        ''' </summary>
        Dim Visible As Boolean
    End Structure


    '오른쪽 에서 왼쪽으로 펼치는 방식
    Public Sub sNode_Create(ByVal Sv As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal NodeKey As String, Optional ByVal NodeCaption As String = "", Optional ByVal TruePicture As System.Drawing.Bitmap = Nothing, Optional ByVal FalsePicture As System.Drawing.Bitmap = Nothing, Optional ByVal PicSize As Size = Nothing)
        '노드만들기
        Dim CbCt As New CellType.CheckBoxCellType With {.Caption = NodeCaption}
        Dim TNImg As Bitmap
        Dim FNImg As Bitmap
        ' The header record starts visible. Storing a structure in Tag boxes a copy, so later
        ' changes must be written back to Tag.
        Dim Nrec As SpreadNodeRecord

        If PicSize = Nothing Then PicSize = New Size(16, 16)
        '이미지 설정
        If TruePicture IsNot Nothing Then TNImg = New Bitmap(TruePicture, PicSize)
        If FalsePicture IsNot Nothing Then FNImg = New Bitmap(FalsePicture, PicSize)

        With Sv
            CbCt.Picture(CheckBoxPictureIndex.[True]) = TNImg
            CbCt.Picture(CheckBoxPictureIndex.TruePressed) = TNImg
            CbCt.Picture(CheckBoxPictureIndex.[False]) = FNImg
            CbCt.Picture(CheckBoxPictureIndex.FalsePressed) = FNImg
            Nrec = New SpreadNodeRecord
            With Nrec
                .NodeHeader = True
                .Col = Col
                .NodeKey = NodeKey
                .Visible = True
            End With
            .Cells(Row, Col).CellType = CbCt
            .Cells(Row, Col).Tag = Nrec
        End With
    End Sub

    ''' <summary>
    ''' Creates a child cell of node NodeKey at Col; the row itself is not hidden here. A ForeColor
    ''' left as Nothing equals Color.Empty and keeps the cell's current colour.
    ''' </summary>
    Public Sub sNode_SubCreate(ByVal Sv As SheetView, ByVal Row As Integer, ByVal Col As Integer, ByVal NodeKey As String, Optional ByVal CellText As String = "", Optional ByVal ForeColor As Color = Nothing)
        'cel tag값
        Dim Nrec As SpreadNodeRecord
        Nrec = New SpreadNodeRecord
        With Nrec
            .NodeHeader = False
            .Col = Col
            .NodeKey = NodeKey
            .Visible = True
        End With
        With Sv
            .Cells(Row, Col).Tag = Nrec
            .Cells(Row, Col).Value = CellText
            If ForeColor <> Nothing Then
                .Cells(Row, Col).ForeColor = ForeColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds the first cell at or right of sCol in Row whose Tag is a SpreadNodeRecord and returns
    ''' its column through rtCol; returns False and leaves rtCol unchanged when there is none. The
    ''' column found tells the click handler whether a row is at the clicked level or deeper.
    ''' </summary>
    Private Function sNode_Exists(ByVal Sv As SheetView, ByVal Row As Integer, ByVal sCol As Integer, ByRef rtCol As Integer) As Boolean
        sNode_Exists = False
        For Col As Integer = sCol To Sv.ColumnCount - 1
            If TypeOf Sv.Cells(Row, Col).Tag Is SpreadNodeRecord Then
                rtCol = Col
                sNode_Exists = True
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Shared ButtonClicked logic for record-tagged nodes. A checked header hides the rows below it
    ''' and an unchecked one shows them. The scan runs downward until a row has no record at or
    ''' right of the clicked column. A record at the clicked column with another key ends the scan
    ''' unless findContinue is True, in which case that row is skipped and scanning goes on.
    ''' </summary>
    Private Sub SNode_ButtonClickEvent(sender As Object, e As EditorNotifyEventArgs, findContinue As Boolean)
        Dim FpSpread1 As FpSpread = sender
        FpSpread1.SuspendLayout()
        Dim Ssheet As SheetView
        With FpSpread1
            Ssheet = .ActiveSheet
            ' Clicks on cells without a record do nothing, so plain check boxes can share the
            ' handler.
            If TypeOf Ssheet.Cells(e.Row, e.Column).Tag Is SpreadNodeRecord Then
                Dim Nrec As SpreadNodeRecord = CType(Ssheet.Cells(e.Row, e.Column).Tag, SpreadNodeRecord)
                Select Case Ssheet.Cells(e.Row, e.Column).Value
                    Case True
                        For nRowNum As Integer = e.Row + 1 To Ssheet.RowCount - 1
                            Dim rtCol As Integer = -1
                            If sNode_Exists(.ActiveSheet, nRowNum, e.Column, rtCol) Then
                                ' A record at the clicked column is an entry of the same level; a
                                ' record further right marks a deeper row inside the node.
                                If e.Column = rtCol Then
                                    Dim Nrec_1 As SpreadNodeRecord = CType(Ssheet.Cells(nRowNum, e.Column).Tag, SpreadNodeRecord)
                                    If Nrec.NodeKey <> Nrec_1.NodeKey Then
                                        If findContinue = False Then
                                            Exit For
                                        End If
                                    Else
                                        If Nrec.Col = Nrec_1.Col Then
                                            ' Nrec_1 is an unboxed copy, so it is written back to
                                            ' the Tag for the change to last.
                                            Nrec_1.Visible = False
                                            Ssheet.Cells(nRowNum, e.Column).Tag = Nrec_1
                                            If Ssheet.Rows(nRowNum).Visible = True Then
                                                Ssheet.Rows(nRowNum).Visible = False
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Deeper rows are hidden without touching their records, so
                                    ' their own state survives for the next expand.
                                    If Ssheet.Rows(nRowNum).Visible = True Then
                                        Ssheet.Rows(nRowNum).Visible = False
                                    End If
                                End If
                            Else
                                Exit For
                            End If
                        Next
                    Case False
                        Dim FindCellCol As Integer = -1
                        For nRowNum As Integer = e.Row + 1 To Ssheet.RowCount - 1
                            Dim rtCol As Integer = -1
                            If sNode_Exists(.ActiveSheet, nRowNum, e.Column, rtCol) Then
                                If e.Column = rtCol Then
                                    Dim Nrec_1 As SpreadNodeRecord = CType(Ssheet.Cells(nRowNum, e.Column).Tag, SpreadNodeRecord)
                                    If Nrec.NodeKey <> Nrec_1.NodeKey Then
                                        If findContinue = False Then
                                            Exit For
                                        End If
                                    Else
                                        If Nrec.Col = Nrec_1.Col Then
                                            Nrec_1.Visible = True
                                            Ssheet.Cells(nRowNum, e.Column).Tag = Nrec_1
                                            If Ssheet.Rows(nRowNum).Visible = False Then
                                                Ssheet.Rows(nRowNum).Visible = True
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Deeper row: its own record decides visibility, unless a
                                    ' collapsed sub-node above it is still in effect.
                                    Dim Nrec_1 As SpreadNodeRecord = CType(Ssheet.Cells(nRowNum, rtCol).Tag, SpreadNodeRecord)
                                    ' FindCellCol is the column of a collapsed sub-node; rows
                                    ' deeper than it stay hidden until a row at its level or left.
                                    If rtCol <= FindCellCol Then FindCellCol = -1
                                    ' Example with column 0 clicked: a row at column 1 whose
                                    ' record is hidden sets FindCellCol to 1 and stays hidden. A
                                    ' next row at column 2 that is visible in its record is shown,
                                    ' then hidden again. A following row at column 1 resets
                                    ' FindCellCol and is shown.
                                    If Nrec_1.Visible = False AndAlso FindCellCol = -1 Then
                                        FindCellCol = rtCol
                                    End If
                                    If Ssheet.Rows(nRowNum).Visible <> Nrec_1.Visible Then
                                        Ssheet.Rows(nRowNum).Visible = Nrec_1.Visible
                                    End If
                                    If FindCellCol <> -1 Then
                                        If Nrec_1.Visible = True Then
                                            Ssheet.Rows(nRowNum).Visible = False
                                        End If
                                    End If
                                End If
                            Else
                                Exit For
                            End If
                        Next
                End Select
            End If
        End With
        ' Layout resumes once all row changes are done.
        FpSpread1.ResumeLayout()
    End Sub

    '오른쪽 에서 왼쪽으로 펼치는 방식   
    Public Sub sNode_FindContinueButtonClickedEvent(sender As Object, e As EditorNotifyEventArgs)
        ' findContinue True: rows of other keys at the same column are skipped, so every row of
        ' this key further down is handled.
        SNode_ButtonClickEvent(sender, e, True)
    End Sub

    Public Sub sNode_ButtonClickedEvent(sender As Object, e As EditorNotifyEventArgs)
        ' findContinue False: the first row of the same level with another key ends the scan.
        SNode_ButtonClickEvent(sender, e, False)
    End Sub

    '프로그램에서 참조할 Sub
    Public Sub sNode_HideMode(ByVal Sv As SheetView, ByVal sRow As Integer, ParamArray ColArr() As Integer)
        ' Collapses record-tagged nodes from row sRow down for the given columns. Header cells are
        ' set checked, the state the click handler treats as collapsed, and child records are
        ' marked hidden with their rows hidden. Columns run in reverse of the order given; e.g. 0,
        ' 2, 4 are processed as 4, 2, 0.
        With Sv
            ' When the caller passes an actual array rather than separate values, Array.Reverse
            ' reverses that caller's array too.
            Array.Reverse(ColArr)
            For I As Integer = 0 To UBound(ColArr)
                For nRowNum As Integer = sRow To .RowCount - 1
                    If TypeOf .Cells(nRowNum, ColArr(I)).Tag Is SpreadNodeRecord Then
                        Dim Nrec_1 As SpreadNodeRecord = CType(.Cells(nRowNum, ColArr(I)).Tag, SpreadNodeRecord)
                        If Nrec_1.NodeHeader = True Then
                            .Cells(nRowNum, ColArr(I)).Value = True
                        Else
                            Nrec_1.Visible = False
                            .Cells(nRowNum, ColArr(I)).Tag = Nrec_1
                            If .Rows(nRowNum).Visible = True Then
                                ' Only visible rows are touched; Nrec_1.Visible is False here, so
                                ' the row is hidden.
                                .Rows(nRowNum).Visible = Nrec_1.Visible
                            End If
                        End If
                    End If
                Next
            Next
        End With
    End Sub

    '프로그램에서 참조할 Sub
    Public Sub sNode_HideMode(ByVal Spread As FpSpread, ByVal nSheet As Integer, ByVal sRow As Integer, ParamArray ColArr() As Integer)
        ' Same pass as the SheetView overload, on sheet nSheet, with layout suspended for its
        ' whole length.
        Spread.SuspendLayout()
        With Spread.Sheets(nSheet)
            Array.Reverse(ColArr)
            For I As Integer = 0 To UBound(ColArr)
                For nRowNum As Integer = sRow To .RowCount - 1
                    If TypeOf .Cells(nRowNum, ColArr(I)).Tag Is SpreadNodeRecord Then
                        Dim Nrec_1 As SpreadNodeRecord = CType(.Cells(nRowNum, ColArr(I)).Tag, SpreadNodeRecord)
                        If Nrec_1.NodeHeader = True Then
                            .Cells(nRowNum, ColArr(I)).Value = True
                        Else
                            Nrec_1.Visible = False
                            .Cells(nRowNum, ColArr(I)).Tag = Nrec_1
                            If .Rows(nRowNum).Visible = True Then
                                .Rows(nRowNum).Visible = Nrec_1.Visible
                            End If
                        End If
                    End If
                Next
            Next
        End With
        Spread.ResumeLayout()
    End Sub

    '########################################## 20년 1월 28일 v1.14 리뉴 끝
    '모든 체크박스 한번에 선택
    Public Sub CheckAll_SpreadHeader(ByVal Spread As FpSpread, ByVal e As CellClickEventArgs)
        ' Header-click toggle for a check-box column. The flag in the Tag of header cell row 0
        ' flips between "" and "1"; every row is checked when the flag was empty and unchecked
        ' when it was "1". SetChecked skips locked cells and cells that are not check boxes.
        If Not e.ColumnHeader Then Exit Sub
        With Spread.ActiveSheet
            Dim headerTag As String = Trim(.ColumnHeader.Cells(0, e.Column).Tag)
            ' The new flag is stored before the loop, while the loop uses headerTag, the value
            ' read before the flip.
            .ColumnHeader.Cells(0, e.Column).Tag = IIf(headerTag = "1", "", "1")

            For I As Integer = 0 To .RowCount - 1
                SetChecked(Spread.ActiveSheet, I, e.Column, headerTag = "")
            Next
        End With
    End Sub

    Public Sub AddImageOnSpread(ByVal spr As FpSpread, ByVal img As Image, ByVal width As Integer, ByVal height As Integer, ByVal xPoint As Integer, ByVal yPoint As Integer)
        ' Places img as a picture shape floating on the active sheet at pixel position (xPoint,
        ' yPoint) with the given size, with transparent background and outline so that only the
        ' image shows.
        With spr
            Dim activeSheetView = .ActiveSheet

            'Create a RectangleShape for the shape.
            Dim sh As New FarPoint.Win.Spread.DrawingSpace.RectangleShape()
            'Set the backcolor to transparent so that it shows the sheet behind it.
            sh.BackColor = Color.Transparent
            'Set the Parent to the sheetview so the shape is part of the sheetview.
            sh.Parent = spr
            'Set the BackgroundImage to a FarPoint.Win.Picture.
            sh.BackgroundImage = New Picture(img)
            'Zoomed & centered the image in the shape. 
            With sh
                .BackgroundImage.Style = RenderStyle.StretchAndScale
                '다른 설정
                .ShapeOutlineColor = Color.Transparent
                ' 포지션과 사이즈
                .Location = New Point(xPoint, yPoint)

                .Size = New Size(width, height)
            End With

            'Add the shape to the SheetView.
            .ActiveSheet.AddShape(sh)

            ' Setting img to Nothing only clears this method's parameter.
            img = Nothing

        End With
    End Sub

    Public Function GetCellRangeRectangle(ByVal spread As FpSpread) As Rectangle
        ' Rectangle of the first selection.
        Return GetCellRangeRectangle(spread, 0)
    End Function

    ''' <summary>
    ''' Returns the rectangle covering selection selectionIndex of the active sheet, built from the
    ''' rectangles of its top-left and bottom-right cells in viewport 0,0; an index past the last
    ''' selection returns an empty Rectangle.
    ''' </summary>
    Public Function GetCellRangeRectangle(ByVal spread As FpSpread, ByVal selectionIndex As Integer) As Rectangle
        With spread
            Dim sv As SheetView = .ActiveSheet
            Dim selections As CellRange() = sv.GetSelections
            If selections.Length < selectionIndex + 1 Then
                ' Nothing for a Rectangle is the empty rectangle, with all fields zero.
                Return Nothing
            End If
            Dim selection As CellRange = selections(selectionIndex)
            Dim Minp As Rectangle = .GetCellRectangle(0, 0, selection.Row, selection.Column)
            Dim Maxp As Rectangle = .GetCellRectangle(0, 0, selection.Row + selection.RowCount - 1, selection.Column + selection.ColumnCount - 1)
            Dim gapWidth As Integer
            ' The widths of columns scrolled off to the left of viewport 0 are added to both X
            ' values.
            For i As Integer = 0 To .GetViewportLeftColumn(0) - 1
                gapWidth += sv.Columns(i).Width
            Next
            If gapWidth > 0 Then
                Minp.X += gapWidth
                Maxp.X += gapWidth
            End If
            ' Example: a top-left cell at (50, 20) and a bottom-right cell at (170, 60) sized 60
            ' by 20 give a size of 230 - 50 = 180 by 80 - 20 = 60.
            Dim rectSize As Size = New Size(Maxp.X + Maxp.Width - Minp.X, Maxp.Y + Maxp.Height - Minp.Y)
            Return New Rectangle(Minp.Location, rectSize)
        End With
    End Function

    ''' <summary>
    ''' Puts a single space in the bottom-right cell when it holds no value, so the sheet's data
    ''' reaches its last row and column. Sheets with no rows or no columns are left alone.
    ''' </summary>
    Public Sub SetEmptyTextToLastCell(ByVal sv As SheetView)
        Dim lastRow As Integer = sv.RowCount - 1
        Dim lastColumn As Integer = sv.ColumnCount - 1
        If lastRow <> -1 AndAlso lastColumn <> -1 Then
            If sv.Cells(lastRow, lastColumn).Value Is Nothing Then
                sv.Cells(lastRow, lastColumn).Value = " "
            End If
        End If
    End Sub

    ' <summary>
    ' 프린트 미리보기 창 최대화
    ' 자동 Zoom 활성화
    ' </summary>
    ' <param name="spread">spread</param>
    Public Sub SetPreviewMaximizeAndZoomAuto(ByVal spread As FpSpread)
        Dim previewManager As PrintPreviewManager = New PrintPreviewManager(spread)
        previewManager.WindowState = FormWindowState.Maximized
        previewManager.AutoZoom = True
        previewManager.AddEvent()
    End Sub

    Public Function IsCheckBoxCellType(ByVal sv As SheetView, ByVal row As Integer, ByVal col As Integer) As Boolean
        ' A cell counts as a check box when its own type is one, or when it has no type of its own
        ' and its column's type is one; a cell with another type in a check-box column does not
        ' count.
        Return (TypeOf sv.Columns(col).CellType Is CellType.CheckBoxCellType AndAlso sv.Cells(row, col).CellType Is Nothing) OrElse
            TypeOf sv.Cells(row, col).CellType Is CellType.CheckBoxCellType
    End Function

    ''' <summary>
    ''' Sets a check value only on unlocked check-box cells, so calls over whole columns leave
    ''' locked rows and other cell types alone.
    ''' </summary>
    Public Sub SetChecked(ByVal sv As SheetView, ByVal row As Integer, ByVal col As Integer, ByVal value As Boolean)
        If Not sv.Cells(row, col).Locked _
            AndAlso IsCheckBoxCellType(sv, row, col) Then
            sv.Cells(row, col).Value = value
        End If
    End Sub

    Public Sub SetCheckedBySelectionRows(ByVal sv As SheetView, ByVal col As Integer, ByVal value As Boolean)
        ' Applies to each distinct selected row once, or to the active row when nothing is
        ' selected.
        GetSelectionRowList(sv).ForEach(Sub(row) SetChecked(sv, row, col, value))
    End Sub

    Public Sub SetCheckedByAllRows(ByVal sv As SheetView, ByVal col As Integer, ByVal value As Boolean)
        For row As Integer = 0 To sv.RowCount - 1
            SetChecked(sv, row, col, value)
        Next
    End Sub

    ''' <summary>
    ''' Toggle-all: reads the first check-box cell in the column and sets every row to its opposite.
    ''' If that cell is unchecked or empty, all become checked; if it is checked, all become
    ''' unchecked.
    ''' </summary>
    Public Sub SetAutoCheckedByAllRows(ByVal sv As SheetView, ByVal col As Integer)
        ' 첫번째 체크된 셀을 얻어서 반대로 전체 체크
        Dim checked As Boolean = Not GetFirstChecked(sv, col)
        For row As Integer = 0 To sv.RowCount - 1
            SetChecked(sv, row, col, checked)
        Next
    End Sub

    ''' <summary>
    ''' Returns the value of the first check-box cell in col as a Boolean, where an empty value
    ''' gives False; returns False when no row has a check-box cell.
    ''' </summary>
    Public Function GetFirstChecked(ByVal sv As SheetView, ByVal col As Integer) As Boolean
        For row As Integer = 0 To sv.RowCount - 1
            If IsCheckBoxCellType(sv, row, col) Then
                Return sv.Cells(row, col).Value
            End If
        Next
        Return False
    End Function

    ' 시트 뷰에 행, 열번호에 해당하는 셀을 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal row As Integer, ByVal column As Integer) As Cell
        Return sv.Cells(row, column)
    End Function

    ' 시트 뷰에 행번호와 열번호의 열태그에 해당하는 셀을 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal row As Integer, ByVal columnTag As String) As Cell
        ' Resolves columnTag through the string indexer of Columns and returns the cell in that
        ' column.
        Return sv.Cells(row, sv.Columns(columnTag).Index)
    End Function

    ' 시트 뷰에 행번호의 행태그와 열번호에 해당하는 셀을 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal rowTag As String, ByVal column As Integer) As Cell
        Return sv.Cells(sv.Rows(rowTag).Index, column)
    End Function

    ' 시트 뷰에 행번호의 행태그와 열번호의 열태그에 해당하는 셀을 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal rowTag As String, ByVal columnTag As String) As Cell
        Return sv.Cells(sv.Rows(rowTag).Index, sv.Columns(columnTag).Index)
    End Function

    ' 시작행번호, 시작열번호, 끝행번호, 끝열번호에 해당하는 범위의 셀을 리턴한다
    ' row, column, row2, column2에는 행/열번호 또는 행/열태그가 들어갈 수 있다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal row As Object, ByVal column As Object, ByVal row2 As Object, ByVal column2 As Object) As Cell
        ' Returns a range cell from the start row and column to the end row and column; each
        ' argument may be a number or a string resolved by Get_Row_Col_Index.
        Return sv.Cells(
            Get_Row_Col_Index(sv, row, True),
            Get_Row_Col_Index(sv, column, False),
            Get_Row_Col_Index(sv, row2, True),
            Get_Row_Col_Index(sv, column2, False))
    End Function

    <System.Diagnostics.DebuggerStepThrough>
    Private Function Get_Row_Col_Index(ByVal sv As SheetView, ByVal value As Object, ByVal isRow As Boolean) As Integer
        ' Strings are looked up by name through Rows or Columns; any other value is returned as it
        ' is and converted to Integer on return, e.g. 3 stays 3.
        If TypeOf value Is String Then
            If isRow Then
                value = sv.Rows(value).index
            Else
                value = sv.Columns(value).index
            End If
        End If
        Return value
    End Function

    ' 시트 뷰에서 셀의 태그값으로 셀을 찾아서 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal cellTag As String) As Cell
        ' Nothing as the start cell makes GetCellFromTag search from the start of the sheet.
        Return sv.GetCellFromTag(Nothing, cellTag)
    End Function

    ' 시트 뷰에서 셀의 태그값으로 셀을 찾아서 리턴한다
    <System.Diagnostics.DebuggerStepThrough>
    Public Function CellX(ByVal sv As SheetView, ByVal cellTag As Object) As Cell
        Return sv.GetCellFromTag(Nothing, cellTag)
    End Function

    ' 시트 뷰에서 지정된 행, 열의 범위를 Merge한다
    Public Sub AddSpanCells(ByVal sheetView As SheetView, ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
        ' Toggles a merge through SpanController: an identical existing merge is removed,
        ' otherwise overlapping merges are removed and the block is merged.
        Dim controller = New SpanController(sheetView, row, column, rowCount, columnCount)
        controller.AddSpanCell()
    End Sub

    ' 시트 뷰에서 행 merge를 관리하는 클래스
    '   ** AddSpanCell : 지정된 행,열의 범위를 merge한다.
    '                    주어진 범위가 이미 merge된 상태이면 merge를 해제한다.
    '   ** RemoveSpan  : 주어진 범위에 포함되는 merge된 영역을 모두 해제한다.
    ' Merge할 때 용이하게 사용할 수 있도록 시트뷰, 행, 열, 행수, 열수를 contructor에서 지정할 수 있음
    Public Class SpanController
        ''' <summary>
        ''' The range is fixed at construction, and every member works on this block.
        ''' </summary>
        Private ReadOnly sv As SheetView
        Private ReadOnly row As Integer
        Private ReadOnly col As Integer
        Private ReadOnly rowCount As Integer
        Private ReadOnly columnCount As Integer

        Public Sub New(ByVal sv As SheetView, ByVal row As Integer, ByVal col As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Me.sv = sv
            Me.row = row
            Me.col = col
            Me.rowCount = rowCount
            Me.columnCount = columnCount
        End Sub

        ' 지정된 행, 열의 범위를 merge한다
        ' 주어진 범위가 이미 merge된 상태이면 merge를 해제한다
        Public Sub AddSpanCell()
            ' The exact-match check must run before RemoveSpan, which would clear the span it
            ' examines. Example: with a 2 by 3 merge at (1, 1), a call for 2 by 3 removes it and
            ' adds nothing, while a call for 2 by 2 removes it and adds the 2 by 2 merge.
            Dim allSpaned = IsAllSpaned()
            RemoveSpan()
            If Not allSpaned Then ' 이미 merge된 영역이면 merge 해제
                sv.AddSpanCell(row, col, rowCount, columnCount)
            End If
        End Sub

        Private Function IsAllSpaned() As Boolean
            ' Only the span at the top-left cell is compared, by row and column count.
            Dim spanCell As CellRange = sv.GetSpanCell(row, col)
            If spanCell Is Nothing Then
                Return False
            Else
                Return spanCell.RowCount = rowCount AndAlso
                    spanCell.ColumnCount = columnCount
            End If
        End Function

        Private Function IsSpanExists() As Boolean
            For Each rowCol As RowCol In LoopOfRowCol()
                If IsSpanCell(rowCol.row, rowCol.col) Then Return True
            Next
            Return False
        End Function

        ' 주어진 행,열 범위를 포함하는 merge가 존재하면 해제한다
        Public Function RemoveSpan() As Boolean
            ' The return value is False on both paths.
            If Not IsSpanExists() Then Return False

            For Each rowCol As RowCol In LoopOfRowCol()
                If IsSpanCell(rowCol.row, rowCol.col) Then
                    sv.RemoveSpanCell(rowCol.row, rowCol.col)
                End If
            Next
            Return False
        End Function

        Private Function IsSpanCell(ByVal row As Integer, ByVal col As Integer) As Boolean
            ' Cells past the sheet's last row or column count as unmerged, so blocks that reach
            ' beyond the sheet do not fail.
            If sv.RowCount <= row OrElse
                sv.ColumnCount <= col Then
                Return False
            End If
            Return sv.GetSpanCell(row, col) IsNot Nothing
        End Function

        ' 현재 클립보드에 있는 데이터로 붙였을때 영역에서 합쳐있던 영역이 해제될 수 있으니
        ' 붙이기 전에 합침을 해제한다
        Public Shared Sub PasteSpanClear(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' KeyDown handler. On Ctrl+V with a selection and Spread cell data on the clipboard,
            ' it removes merges in the block the paste will cover, sized from the clipboard data
            ' and starting at the active cell.
            Dim sv As SheetView = DirectCast(sender, FpSpread).ActiveSheet
            If sv.SelectionCount = 0 Then Exit Sub
            If e.Control AndAlso e.KeyCode = Keys.V Then
                Dim spreadFormat As String = "FarPoint.Win.Spread.CellInfoRange"
                Dim clipData As IDataObject = Clipboard.GetDataObject()
                clipData.GetFormats()
                ' Only Spread's own clipboard format carries the row and column counts; plain text
                ' pastes are left alone.
                If clipData.GetDataPresent(spreadFormat) Then
                    Dim data As CellInfoRange = DirectCast(clipData.GetData("FarPoint.Win.Spread.CellInfoRange"), CellInfoRange)
                    If data IsNot Nothing Then
                        Dim controller = New SpanController(sv, sv.ActiveRowIndex, sv.ActiveColumnIndex, data.RowCount, data.ColumnCount)
                        controller.RemoveSpan()
                    End If
                End If
            End If
        End Sub

        Private Structure RowCol
            Public row As Integer
            Public col As Integer
            Public Sub New(row As Integer, col As Integer)
                Me.row = row
                Me.col = col
            End Sub
        End Structure

        ''' <summary>
        ''' Yields the block's cells row by row; e.g. row 2, col 1, 2 rows by 2 columns gives (2,1),
        ''' (2,2), (3,1), (3,2). Zero counts yield nothing.
        ''' </summary>
        Private Iterator Function LoopOfRowCol() As IEnumerable(Of RowCol)
            For row As Integer = Me.row To Me.row + Me.rowCount - 1
                For col As Integer = Me.col To Me.col + Me.columnCount - 1
                    Yield New RowCol(row, col)
                Next
            Next
        End Function
    End Class

    ' 현재 선택된 셀 영역들의 셀들을 반환한다
    Public Iterator Function GetSelectionCells(ByVal sv As SheetView) As IEnumerable(Of Cell)
        Dim list = New List(Of Cell)
        ' Empty sheets yield nothing. With no selection only the active cell is yielded; otherwise
        ' every cell of every range is yielded in range order, and cells in overlapping ranges
        ' come once per range.
        If sv.RowCount <> 0 AndAlso sv.ColumnCount <> 0 Then
            Dim selections As CellRange() = sv.GetSelections()
            If selections Is Nothing OrElse selections.Length = 0 Then
                Yield sv.Cells(sv.ActiveRowIndex, sv.ActiveColumnIndex)
            End If
            For Each selection As CellRange In selections
                For r As Integer = selection.Row To selection.Row + selection.RowCount - 1
                    For c As Integer = selection.Column To selection.Column + selection.ColumnCount - 1
                        Yield sv.Cells(r, c)
                    Next
                Next
            Next
        End If
    End Function

    ' 현재 선택된 셀 영역의 행들을 반환한다
    Public Function GetSelectionRowList(ByVal sheetView As SheetView) As List(Of Integer)
        '선택된 행들 
        Dim rowList = New List(Of Integer)
        ' Rows are collected without duplicates across overlapping ranges and then sorted; with no
        ' selection the list holds only the active row.
        If sheetView.SelectionCount > 0 Then
            For Each selection As CellRange In sheetView.GetSelections()
                For activeRow As Integer = selection.Row To selection.Row + selection.RowCount - 1
                    If Not rowList.Contains(activeRow) Then rowList.Add(activeRow)
                Next
            Next
        Else
            rowList.Add(sheetView.ActiveRowIndex)
        End If
        rowList.Sort()
        Return rowList
    End Function

    ' 현재 선택된 셀 영역들의 셀들을 반환한다
    Public Function GetSelectionCelIList(ByVal sv As SheetView) As List(Of Cell)
        ' Materialises GetSelectionCells into a list.
        Return GetSelectionCells(sv).ToList()
    End Function

    ' 시트뷰에서 열태그 사전(열태그=>열index)을 반환한다
    Public Function GetColumnDict(ByVal sv As SheetView, ByVal kind As ColumnDictKind) As Dictionary(Of String, Integer)
        ' Maps column Tag or header Label text to a column index. Empty or missing keys are
        ' skipped, and a repeated key keeps the last column, unlike Get_FpSpreadHeaderTagIndex,
        ' which keeps the first.
        Dim result = New Dictionary(Of String, Integer)
        For col As Integer = 0 To sv.ColumnCount - 1
            Dim key As String = Nothing
            Select Case kind
                Case ColumnDictKind.Tag
                    key = sv.Columns(col).Tag
                Case ColumnDictKind.Label
                    key = sv.ColumnHeader.Columns(col).Label
            End Select
            ' Nothing compares equal to "" in Visual Basic string comparison, so untagged columns
            ' are skipped as well.
            If key <> "" Then result(key) = col
        Next
        Return result
    End Function

    ' 열width의 합에 따라서 Print Orientation 을 세로/가로 로 설정한다
    Public Sub SetAutoPrintOrientation(ByVal sv As SheetView)
        ' 800 is the default width threshold.
        SetAutoPrintOrientation(sv, 800)
    End Sub

    ' 열width의 합에 따라서 Print Orientation 을 세로/가로 로 설정한다
    Public Sub SetAutoPrintOrientation(ByVal sv As SheetView, ByVal minWidth As Integer)
        ' Sums the widths of visible columns: below minWidth it prints portrait, otherwise
        ' landscape. Example: visible widths 300, 250 and 200 total 750, under 800, so portrait;
        ' one more 100-wide column makes 850, so landscape.
        With sv.PrintInfo
            Dim width As Integer
            For Each sheetColumn As Column In sv.Columns
                If sheetColumn.Visible Then
                    width += sheetColumn.Width
                End If
            Next
            If width < minWidth Then
                .Orientation = PrintOrientation.Portrait
            Else
                .Orientation = PrintOrientation.Landscape
            End If
        End With
    End Sub
End Module
