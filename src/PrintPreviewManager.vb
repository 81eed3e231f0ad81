Imports FarPoint.Win.Spread

''' <summary>
''' Opens the spread's print preview in the given window state and zoom mode.
''' </summary>
Public Class PrintPreviewManager
    Private ReadOnly _spread As FpSpread

    Public Property WindowState As FormWindowState
    Public Property AutoZoom As Boolean

    Public Sub New(spread As FpSpread)
        _spread = spread
    End Sub

    Public Sub AddEvent()
        AddHandler _spread.PrintPreviewShowing, AddressOf PrintPreviewShowing
    End Sub

    Private Sub PrintPreviewShowing(sender As Object, e As PrintPreviewShowingEventArgs)
        e.PreviewDialog.WindowState = WindowState
        e.PreviewControl.AutoZoom = AutoZoom
    End Sub
End Class
