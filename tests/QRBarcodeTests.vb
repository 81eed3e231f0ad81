Imports System.Runtime.ExceptionServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.CellType.BarCode

Public Class QRBarcodeTests

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' First throws when no control has the name, and DirectCast throws when the control has
        ' the wrong type. Either way, the failure reaches InDialog.
        Return DirectCast(Controls(f).First(Function(c) c.Name = name), T)
    End Function

    ' Opens the dialog on cell as a caller does and lets act use it; act must end by pressing
    ' Exit. A failure inside act is rethrown here once the dialog is closed.
    Private Shared Sub InDialog(cell As Cell, act As Action(Of Form))
        Dim err As ExceptionDispatchInfo = Nothing
        Assert.True(AnswerModal(Sub() QRBarcodeDialog.Show(cell),
                                Sub(f)
                                    Dim closed = False
                                    ' The flag proves that act's Exit press really closed the
                                    ' form.
                                    AddHandler f.FormClosed, Sub() closed = True
                                    Try
                                        act(f)
                                        Assert.True(closed, "Exit did not close the dialog")
                                    Catch ex As Exception
                                        ' Capture keeps the original stack trace for the rethrow.
                                        ' Close lets the modal call return, so the failure cannot
                                        ' leave the dialog open.
                                        err = ExceptionDispatchInfo.Capture(ex)
                                        f.Close()
                                    End Try
                                End Sub))
        err?.Throw()
    End Sub

    Private Shared Function State(f As Form) As String
        ' The snapshot reads "checked|text|size|left|top". For example, "False|HONG|30|3|4" comes
        ' from a plain cell with padding (3, 4, 7, 7).
        Return String.Join("|", Ctl(Of CheckBox)(f, "chkQRBarcode").Checked, Ctl(Of TextBox)(f, "txtText").Text,
                           Ctl(Of NumericUpDown)(f, "seSize").Value, Ctl(Of NumericUpDown)(f, "sePaddingLeft").Value,
                           Ctl(Of NumericUpDown)(f, "sePaddingTop").Value)
    End Function

    Private Shared Sub Drag(c As Control, dx As Integer, dy As Integer)
        ' OnMouseDown, OnMouseMove and OnMouseUp are protected, so they are invoked through
        ' reflection. The press starts at (5, 5) and ends (dx, dy) away, and the dialog moves by
        ' the same offset.
        For Each ev In {Tuple.Create("OnMouseDown", 5, 5), Tuple.Create("OnMouseMove", 5 + dx, 5 + dy), Tuple.Create("OnMouseUp", 5 + dx, 5 + dy)}
            GetType(Control).GetMethod(ev.Item1, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, ev.Item2, ev.Item3, 0)})
        Next
    End Sub

    <Fact>
    Public Sub Show_OpensBelowCell_EditsCellLive_AndReadsItBack()
        Dim spread = NewSpread(5, 5)
        Dim sheet = spread.ActiveSheet
        sheet.Columns(0).Width = 70
        sheet.Rows(1).Height = 30
        Dim cell = sheet.Cells(2, 1)
        cell.Value = "HONG"
        cell.CellPadding = New CellPadding(3, 4, 7, 7)
        ' The dialog should open at the cell's bottom-left corner in screen coordinates. The
        ' non-default width of column 0 and height of row 1 shift that corner.
        Dim r = spread.GetCellRectangle(0, 0, 2, 1)
        Dim origin = spread.FindForm().PointToScreen(spread.Location)
        Dim opened, dragged As Point, initial As String = Nothing, atTick As String = Nothing

        InDialog(cell, Sub(f)
                           opened = f.Location
                           initial = State(f)
                           Ctl(Of CheckBox)(f, "chkQRBarcode").Checked = True
                           ' Ticking alone already applies the barcode type, a 30mm size and a
                           ' right padding of 0 to the live cell.
                           atTick = $"{DirectCast(cell.CellType, BarCodeCellType).BarSize.Width}|{cell.CellPadding.Right}"
                           Ctl(Of TextBox)(f, "txtText").Text = "KIM"
                           ' Each key button appends a space and its own placeholder to the typed
                           ' text.
                           Ctl(Of Button)(f, "btnChartKey").PerformClick()
                           Ctl(Of Button)(f, "btnBscodeKey").PerformClick()
                           Ctl(Of NumericUpDown)(f, "seSize").Value = 25
                           Ctl(Of NumericUpDown)(f, "sePaddingLeft").Value = 5
                           Ctl(Of NumericUpDown)(f, "sePaddingTop").Value = 6
                           Drag(Ctl(Of Label)(f, "LabelControl1"), 10, 20)
                           dragged = f.Location
                           Ctl(Of Button)(f, "btnExit").PerformClick()
                       End Sub)

        Assert.Equal(New Point(origin.X + r.X, origin.Y + r.Y + r.Height), opened)
        Assert.Equal("False|HONG|30|3|4", initial)
        Assert.Equal("30mm|0", atTick)
        Assert.Equal(New Point(opened.X + 10, opened.Y + 20), dragged)
        Dim bc = Assert.IsType(Of BarCodeCellType)(cell.CellType)
        Assert.IsType(Of QRCode)(bc.Type)
        Assert.False(bc.AutoStretch)
        Assert.Equal(New BarSize("25mm", "25mm"), bc.BarSize)
        Assert.Equal("KIM {차트번호} {병실코드}", cell.Value)
        ' Left and top come from the spinners; right and bottom are reset to 0.
        Assert.Equal(New CellPadding(5, 6, 0, 0), cell.CellPadding)

        Dim again As String = Nothing
        ' Reopening shows the values the first session stored on the cell.
        InDialog(cell, Sub(f)
                           again = State(f)
                           Ctl(Of Button)(f, "btnExit").PerformClick()
                       End Sub)
        Assert.Equal("True|KIM {차트번호} {병실코드}|25|5|6", again)
    End Sub

    <Fact>
    Public Sub ExistingQRCell_OpensWithItsSizeAndPadding_AndUntickingRemovesTheType()
        Dim cell = NewSpread(3, 3).ActiveSheet.Cells(1, 1)
        cell.Value = "X1"
        cell.CellType = New BarCodeCellType With {.Type = New QRCode("QRCode"), .BarSize = New BarSize("25mm", "25mm")}
        cell.CellPadding = New CellPadding(2, 9, 0, 0)
        Dim initial As String = Nothing

        InDialog(cell, Sub(f)
                           initial = State(f)
                           ' Unticking removes the cell type but leaves the text.
                           Ctl(Of CheckBox)(f, "chkQRBarcode").Checked = False
                           Ctl(Of Button)(f, "btnExit").PerformClick()
                       End Sub)

        Assert.Equal("True|X1|25|2|9", initial)
        Assert.Null(cell.CellType)
        Assert.Equal("X1", cell.Value)
    End Sub

    <Fact>
    Public Sub KeyButtons_ReplaceBlankText_AndNegativePaddingReadsAsZero()
        Dim cell = NewSpread(3, 3).ActiveSheet.Cells(0, 0)
        cell.Value = "   "
        cell.CellPadding = New CellPadding(4, 4, 0, 0)
        Dim text As String = Nothing

        InDialog(cell, Sub(f)
                           ' When the text is only blanks, the placeholder replaces it instead of
                           ' being appended.
                           Ctl(Of Button)(f, "btnBscodeKey").PerformClick()
                           text = Ctl(Of TextBox)(f, "txtText").Text
                           ' Negative spinner values end up as zero padding on the cell.
                           Ctl(Of NumericUpDown)(f, "sePaddingLeft").Value = -5
                           Ctl(Of NumericUpDown)(f, "sePaddingTop").Value = -1
                           Ctl(Of Button)(f, "btnExit").PerformClick()
                       End Sub)

        Assert.Equal("{병실코드}", text)
        Assert.Equal("{병실코드}", cell.Value)
        Assert.Equal(New CellPadding(0, 0, 0, 0), cell.CellPadding)
    End Sub
End Class
