' Contract for an object placed at a point that carries barcode text, a size and left and top
' padding, and is handed a QRBarcodeController.
Imports System.Drawing

Public Interface IQRBarcode
    Property Location As Point
    Property IsQRBarcode As Boolean
    Property BarcodeText As String
    Property BarcodeSize As Integer
    Property PaddingLeft As Integer
    Property PaddingTop As Integer
    Sub SetController(controller As QRBarcodeController)
End Interface
