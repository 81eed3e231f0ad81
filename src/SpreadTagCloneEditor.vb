' Fills cloned copies of a template sheet, one per page, and prints them. Values are first
' gathered in a SpreadTagEditorBase, either as values shared by every page or as multi-line text
' split across pages. Commit then clones the active sheet once for each page number and writes the
' page's own values followed by the shared values, swapping the page placeholder for that page's
' number. PrintAll applies print settings to each clone and prints it.
Imports System.Drawing
Imports pelnodexModCommon
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Public Class SpreadTagCloneEditor
    Inherits SheetViewTagEditor
    Implements IDisposable

    ''' <summary>
    ''' Maps page number to its cloned sheet; filled by AddCloneSheet with keys 1 to the highest
    ''' page.
    ''' </summary>
    Private pageSvDict As New Dictionary(Of Integer, SheetView)

    Public ReadOnly Property GetSheets As SheetView()
        Get
            Return pageSvDict.Values.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Hidden control that owns the clone sheets; it is the one printed, not the original control.
    ''' </summary>
    Private cloneSpread As FpSpread = New FpSpread() With {
        .LegacyBehaviors = CType(31, LegacyBehaviors),
        .ButtonDrawMode = CType(1, ButtonDrawModes)
    }

    Private editBase As New SpreadTagEditorBase()

    Public Sub New(spread As FpSpread)
        MyBase.New(spread.ActiveSheet)
    End Sub

    Public Sub AddValue(cellTag As String, value As Object)
        editBase.AddValue(cellTag, value)
    End Sub

    Public Sub AddMultiText(cellTag As String, value As String, font As Font, lineWidth As Integer, lineCount As Integer)
        editBase.ADDMultiText(cellTag, value, font, lineWidth, lineCount)
    End Sub

    Public Sub Commit()
        ' Cloning must come first, because writing values repoints the inherited sheet field at
        ' each clone while the clones are taken from that field. A second Commit would try to add
        ' page keys already held, which Dictionary.Add rejects.
        AddCloneSheet()
        PutDataInPageDict()
    End Sub

    Private Sub PutDataInPageDict()
        For Each page As Integer In editBase.pageDict.Keys
            Dim sv As SheetView = pageSvDict(page)
            Dim pageDict As Dictionary(Of String, Object) = editBase.pageDict(page)
            PutDataInDict(sv, pageDict)
            ' Shared values are written after the page's own values, so a tag present in both ends
            ' up with the shared value.
            PutDataInDict(sv, editBase.dict)
        Next
    End Sub

    Private Sub PutDataInDict(sv As SheetView, dict As Dictionary(Of String, Object))
        If dict.Count = 0 Then Exit Sub
        ' Switches the inherited editor to this sheet; SetValue then finds tags on the clone.
        SetSheetView(sv)
        For Each pair As KeyValuePair(Of String, Object) In dict
            ' The sheet name is the page number, as AddCloneSheet sets it, so CInt recovers it
            ' here.
            SetValue(pair.Key, ReplacePageValue(pair.Value, CInt(sv.SheetName)))
        Next
    End Sub

    Private Function ReplacePageValue(value As Object, page As Integer) As Object
        If TypeOf value Is String Then
            ' For a string such as "Page [#Page]" on sheet 3, this yields "Page 3"; other value
            ' types pass through unchanged.
            Return value.Replace(SpreadCellTagRule.PAGE, page)
        End If
        Return value
    End Function

    Private Sub AddCloneSheet()
        ' The page map always holds key 1, so Max is at least 1 and at least one clone is made.
        Dim pageCount As Integer = editBase.pageDict.Keys.Max()
        For i As Integer = 1 To pageCount
            ' Each clone is taken from the sheet the editor points at, which at this stage is the
            ' original active sheet.
            Dim cloneSv As SheetView = sv.Clone()
            cloneSv.SheetName = CStr(i)
            cloneSv.HorizontalGridLine = New GridLine(GridLineType.None)
            cloneSv.VerticalGridLine = New GridLine(GridLineType.None)
            cloneSv.RowHeader.Visible = False
            cloneSv.ColumnHeader.Visible = False
            cloneSpread.Sheets.Add(cloneSv)
            pageSvDict.Add(i, cloneSv)
        Next

    End Sub

    ''' <summary>
    ''' The argument is the sheet's index in the clone control, so page n is index n - 1.
    ''' </summary>
    Public Sub Print(sheet As Integer)
        cloneSpread.PrintSheet(sheet)
    End Sub

    ''' <summary>
    ''' Print settings are applied right before each sheet prints; calling Print alone skips them.
    ''' </summary>
    Public Sub PrintAll()
        For index As Integer = 0 To cloneSpread.Sheets.Count - 1
            SetPrintInfo(cloneSpread.Sheets(index))
            Call Print(index)
        Next
    End Sub


    Private Sub SetPrintInfo(sv As SheetView)
        Dim pi = sv.PrintInfo
        pi.Centering = Centering.Horizontal
        pi.ShowColor = True
        pi.ShowShadows = True
        pi.ShowBorder = False
        pi.UseSmartPrint = True
        pi.SmartPrintRules = New SmartPrintRulesCollection()
        ' Smart printing with this scale rule lets the sheet shrink to fit the page.
        pi.SmartPrintRules.Add(New ScaleRule(CType(2, ResetOption), 1.0F, 0.1F, 0.001F))

    End Sub

    Private disposedValue As Boolean

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' この名前のプロパティまたはフィールドの値を破棄します: 'cloneSpread'
                If cloneSpread IsNot Nothing Then
                    cloneSpread.Dispose()
                End If
                ' この名前のプロパティまたはフィールドの値を破棄します: 'editBase'
                editBase.Dispose()
            End If

            pageSvDict = Nothing
            disposedValue = True
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
