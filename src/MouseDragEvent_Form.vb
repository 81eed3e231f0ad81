Namespace Global.pelnodexModCommon

    ''' <summary>
    ''' Lets a borderless form be dragged from one of its controls: while the left button is held
    ''' on the control, the form moves by as much as the mouse moves on screen. The control's event
    ''' subscriptions keep this object alive, so the caller need not store it.
    ''' </summary>
    Public Class MouseDragEvent_Form
        Private ReadOnly _form As Form
        Private _dragging As Boolean
        Private _last As Point

        Public Sub New(form As Form, control As Control)
            _form = form
            AddHandler control.MouseDown, AddressOf Control_MouseDown
            AddHandler control.MouseMove, AddressOf Control_MouseMove
            AddHandler control.MouseUp, AddressOf Control_MouseUp
        End Sub

        Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Return
            _dragging = True
            _last = DirectCast(sender, Control).PointToScreen(e.Location)
        End Sub

        Private Sub Control_MouseMove(sender As Object, e As MouseEventArgs)
            If Not _dragging Then Return
            Dim pos As Point = DirectCast(sender, Control).PointToScreen(e.Location)
            _form.Location = New Point(_form.Left + pos.X - _last.X, _form.Top + pos.Y - _last.Y)
            _last = pos
        End Sub

        Private Sub Control_MouseUp(sender As Object, e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then _dragging = False
        End Sub
    End Class

End Namespace
