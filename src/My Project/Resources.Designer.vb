' Typed access to My Project/Resources.resx (written by hand; keep it in step with the resx).

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then
                    _resourceManager = New Global.System.Resources.ResourceManager("renneMex.Resources", GetType(Resources).Assembly)
                End If
                Return _resourceManager
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        ''' <summary>The form icon: a blank 48x48 placeholder.</summary>
        Friend ReadOnly Property _48x48() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_48x48", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
