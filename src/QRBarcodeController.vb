' Binds a barcode editor view to one spreadsheet cell. The constructor registers itself with the
' view, copies the cell's text, bar size and padding into the view, and places the view just below
' the cell on screen. Afterwards the view calls the Friend handlers, which write each edit back to
' the cell.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.CellType.BarCode
Public Class QRBarcodeController

  Private ReadOnly _view As IQRBarcode
  Private ReadOnly _cell As Cell
  ''' <summary>
  ''' Returns Nothing whenever the cell's current type is not a barcode type, so callers must check
  ''' before using it.
  ''' </summary>
  Private Property BarcodeCellType As BarCodeCellType
    Get
      Return TryCast(_cell.CellType, BarCodeCellType)
    End Get
    Set(value As BarCodeCellType)
      _cell.CellType = value
    End Set
  End Property

  Private Sub Init()
    If BarcodeCellType IsNot Nothing AndAlso TypeOf BarcodeCellType.Type Is FarPoint.Win.Spread.CellType.BarCode.QRCode Then
      _view.IsQRBarcode = True
    End If
    _view.BarcodeText = _cell.Text
    ' Defaults to 30 without a barcode type; Val keeps only the leading number, so a width of 25mm
    ' gives 25.
    _view.BarcodeSize = CInt(If(BarcodeCellType Is Nothing, 30.0, Val(BarcodeCellType.BarSize.Width)))
    _view.PaddingLeft = _cell.CellPadding.Left
    _view.PaddingTop = _cell.CellPadding.Top
  End Sub

  Private Sub SetFormLocation()
    Dim fpSpread As FarPoint.Win.Spread.FpSpread = DirectCast(_cell.Parent?.Parent, FarPoint.Win.Spread.SheetView).FpSpread
    Dim current As System.Drawing.Rectangle = fpSpread.GetCellRectangle(0, 0, _cell.Row.Index, _cell.Column.Index)
    Dim spreadLocation As System.Drawing.Point = fpSpread.Parent.PointToScreen(fpSpread.Location)
    ' Adds the grid's screen position and the cell height to the cell rectangle, so the view sits
    ' directly under the cell.
    _view.Location = New System.Drawing.Point(current.X + spreadLocation.X, current.Y + spreadLocation.Y + current.Height)
  End Sub

  Public Sub New(view As IQRBarcode, cell As Cell)
    _view = view
    _cell = cell
    _view.SetController(Me)
    Init()
    SetFormLocation()
  End Sub

  Friend Sub BarcodeTextChanged()
    _cell.Value = _view.BarcodeText
  End Sub

  Friend Sub PaddingChanged()
    _cell.CellPadding = New CellPadding(_view.PaddingLeft, _view.PaddingTop, 0, 0)
  End Sub

  Friend Sub BarcodeSizeChanged()
    Dim bs As String = $"{_view.BarcodeSize}mm"
    ' Needs a barcode cell type; QRBarcodeCheckedChanged assigns one before calling this.
    BarcodeCellType.BarSize = New BarSize(bs, bs)
    _cell.Invalidate()
  End Sub

  Friend Sub QRBarcodeCheckedChanged()
    If _view.IsQRBarcode Then
      BarcodeCellType = New FarPoint.Win.Spread.CellType.BarCodeCellType With {
            .Type = New QRCode("QRCode"),
            .AutoStretch = False
          }
      ' Pushes the view's current values into the freshly created cell type.
      BarcodeTextChanged()
      PaddingChanged()
      BarcodeSizeChanged()
    Else
      BarcodeCellType = Nothing
    End If
  End Sub

  Friend Sub TextKeyClicked(text As String)
    If String.IsNullOrWhiteSpace(_view.BarcodeText) Then
      _view.BarcodeText = text
    Else
      _view.BarcodeText &= " " & text
    End If
  End Sub

End Class
