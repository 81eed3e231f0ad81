''' <summary>
''' Holds the placeholder that page substitution swaps for a sheet's page number.
''' </summary>
Public Class SpreadCellTagRule
    Public Const PAGE As String = "[#Page]"
End Class
