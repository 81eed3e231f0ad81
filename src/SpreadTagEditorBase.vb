Imports System.Drawing
Imports pelnodexModCommon

''' <summary>
''' Collects cell values by tag before they are written to sheets. Values for every page go to one
''' dictionary, while multi-line text is cut into blocks of lines, each stored under its page
''' number.
''' </summary>
Public Class SpreadTagEditorBase
    Implements IDisposable

    Public dict As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Page 1 is always present, so there is always a highest page even before any multi-line text
    ''' is added.
    ''' </summary>
    Public pageDict As New Dictionary(Of Integer, Dictionary(Of String, Object)) From {
        {1, New Dictionary(Of String, Object)}
    }

    Public Sub AddValue(cellTag As String, value As Object)
        ' A tag added twice makes Dictionary.Add throw.
        dict.Add(cellTag, value)
    End Sub

    ''' <summary>
    ''' Lines returned by CsString.SplitWidth are grouped lineCount per page, joined with CRLF. Five
    ''' lines with lineCount 2 give pages 1, 2 and 3 holding 2, 2 and 1 lines. With lineCount zero
    ''' or less the count never matches, so all lines go to page 1 in one block; empty text adds
    ''' nothing.
    ''' </summary>
    Public Sub ADDMultiText(cellTag As String, text As String, font As Font, lineWidth As Integer, lineCount As Integer)
        Dim list = CsString.SplitWidth(text, font, lineWidth)
        Dim listLoop As New List(Of String)
        Dim page As Integer = 1
        Do While list.Count <> 0
            listLoop.Add(list(0))
            list.RemoveAt(0)
            If listLoop.Count = lineCount OrElse list.Count = 0 Then
                PageDictAdd(page, cellTag, Join(listLoop.ToArray(), vbCrLf))
                listLoop.Clear()
                page += 1
            End If
        Loop
    End Sub

    Private Sub PageDictAdd(page As Integer, cellTag As String, value As Object)
        ' The same tag on a page already holding it makes Add throw.
        If pageDict.ContainsKey(page) Then
            pageDict(page).Add(cellTag, value)
            Exit Sub
        End If

        Dim pDict = New Dictionary(Of String, Object) From {
            {cellTag, value}
        }
        pageDict.Add(page, pDict)
    End Sub

    Private disposedValue As Boolean

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' この名前のプロパティまたはフィールドの値を破棄します: 'dict'
                dict = Nothing
                ' この名前のプロパティまたはフィールドの値を破棄します: 'pageDict'
                pageDict = Nothing
            End If

            disposedValue = True
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
