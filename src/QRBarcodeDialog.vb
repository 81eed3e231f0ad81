''' <summary>
''' Shows a modal barcode editor bound to the cell, then disposes it.
''' </summary>
Public Class QRBarcodeDialog
  Public Shared Sub Show(ByVal cell As FarPoint.Win.Spread.Cell)
    Dim f As New frmQRBarcode
    Dim controller As New QRBarcodeController(f, cell)
    f.ShowDialog()
    f.Dispose()
  End Sub
End Class
