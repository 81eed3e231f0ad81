' Stand-in for DevComponents DotNetBar (no registry serves it): MessageBoxEx shows a plain WinForms MessageBox.

Namespace DevComponents.DotNetBar

    Public Class MessageBoxEx
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(text, caption, buttons)
        End Function
    End Class

End Namespace
