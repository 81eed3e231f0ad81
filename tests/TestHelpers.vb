Imports FarPoint.Win.Spread

' The tests drive real forms, dialogs and timers, which share one message loop.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestHelpers
    ''' <summary>A spread with one sheet of the given size, on a shown form.</summary>
    Function NewSpread(rowCount As Integer, columnCount As Integer) As KeySpread
        Dim spread As New KeySpread With {.Size = New Size(400, 300)}
        spread.Sheets.Add(New SheetView With {.RowCount = rowCount, .ColumnCount = columnCount})
        Dim form As New Form With {.Size = New Size(450, 350)}
        form.Controls.Add(spread)
        form.Show()
        Return spread
    End Function

    ''' <summary>A grid that takes a key press through its own key handling, as the focused grid does.</summary>
    Class KeySpread
        Inherits FpSpread

        Sub Press(keyData As Keys)
            OnKeyDown(New KeyEventArgs(keyData))
        End Sub
    End Class

    ''' <summary>
    ''' Runs action, which opens a modal window; once that window is open, answer is called with
    ''' it, as a user would answer it. Returns whether a window was answered.
    ''' </summary>
    Function AnswerModal(action As Action, answer As Action(Of Form)) As Boolean
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim answered = False
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim opened = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Visible)
                                   If opened Is Nothing Then Return
                                   timer.Stop()
                                   answered = True
                                   answer(opened)
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return answered
    End Function

    ''' <summary>Clicks the button whose caption, without its access-key mark, is text.</summary>
    Sub ClickButton(parent As Control, text As String)
        Controls(parent).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function
End Module
