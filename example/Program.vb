Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' Opens the QR barcode dialog on a cell of a small sheet, then prints what the dialog left in
''' that cell.
''' </summary>
Module Program
    Sub Main()
        Dim spread As New FpSpread With {.Dock = DockStyle.Fill}
        ' The sheet is three rows by two columns, and row 0 holds the headings as ordinary cells,
        ' so the first data cell is (1, 0), which holds "C-1024".
        Dim sheet As New SheetView With {.RowCount = 3, .ColumnCount = 2}
        spread.Sheets.Add(sheet)
        sheet.Cells(0, 0).Value = "Chart" : sheet.Cells(0, 1).Value = "Room"
        sheet.Cells(1, 0).Value = "C-1024" : sheet.Cells(1, 1).Value = "301"
        sheet.Cells(2, 0).Value = "C-2048" : sheet.Cells(2, 1).Value = "302"
        Dim form As New Form With {.Text = "renneMex example", .Size = New Size(400, 300)}
        form.Controls.Add(spread)
        ' The dialog is opened from Shown so that the form is already on screen. The lines after
        ' Show read the cell only after Show returns.
        AddHandler form.Shown, Sub()
                                   Dim cell = sheet.Cells(1, 0)
                                   QRBarcodeDialog.Show(cell)
                                   ' TryCast gives Nothing when the cell has no bar code cell
                                   ' type, and the BarSize line then prints (none).
                                   Dim barcode = TryCast(cell.CellType, BarCodeCellType)
                                   Console.WriteLine($"Value: {cell.Value}")
                                   Console.WriteLine($"CellType: {If(cell.CellType?.ToString(), "(none)")}")
                                   Console.WriteLine($"BarSize: {If(barcode Is Nothing, "(none)", barcode.BarSize.Width & " x " & barcode.BarSize.Height)}")
                                   Console.WriteLine($"Padding: {cell.CellPadding.Left}, {cell.CellPadding.Top}")
                                   ' Closing the form ends Application.Run below, so Main returns
                                   ' after this single pass.
                                   form.Close()
                               End Sub
        Application.Run(form)
    End Sub
End Module
