Namespace Global.pelnodexModCommon
    Public Class CsString
        ''' <summary>
        ''' Breaks the text into display lines no wider than lineWidth pixels in the font. The
        ''' text's own line breaks are kept; a line is broken at the last character that fits.
        ''' </summary>
        Public Shared Function SplitWidth(text As String, font As Font, lineWidth As Integer) As List(Of String)
            Dim lines As New List(Of String)
            If String.IsNullOrEmpty(text) Then Return lines
            For Each paragraph In text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
                Dim line As String = ""
                For Each ch As Char In paragraph
                    If line <> "" AndAlso TextRenderer.MeasureText(line & ch, font, Size.Empty, TextFormatFlags.NoPadding).Width > lineWidth Then
                        lines.Add(line)
                        line = ""
                    End If
                    line &= ch
                Next
                lines.Add(line)
            Next
            Return lines
        End Function
    End Class
End Namespace
