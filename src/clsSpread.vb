Imports FarPoint.Win
Imports FarPoint.Win.Spread

Namespace Global.pelnodexModCommon
    Public Class clsSpread
        ''' <summary>
        ''' Gives every cell from (row, col) to (row2, col2) a border drawn with borderSide on each
        ''' side whose flag is True.
        ''' </summary>
        Public Shared Sub BorderSet(sv As SheetView, row As Integer, col As Integer, row2 As Integer, col2 As Integer, borderSide As ComplexBorderSide, left As Boolean, top As Boolean, right As Boolean, bottom As Boolean)
            sv.Cells(row, col, row2, col2).Border = New ComplexBorder(If(left, borderSide, Nothing), If(top, borderSide, Nothing), If(right, borderSide, Nothing), If(bottom, borderSide, Nothing))
        End Sub
    End Class
End Namespace
