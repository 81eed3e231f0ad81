' Reads and writes single cells of one SheetView, found by their tag string rather than by row and
' column. The target sheet can be swapped at any time with SetSheetView, and every later call then
' works on that sheet.
Option Strict On
Option Explicit On
Imports System.Runtime.CompilerServices
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Public Class SheetViewTagEditor
    Protected sv As SheetView

    Public Sub New(sv As SheetView)
        Me.sv = sv
    End Sub

    Public Sub SetSheetView(sv As SheetView)
        Me.sv = sv
    End Sub

    Public Function SetValue(cellTag As String, value As Object) As Cell
        ' When no cell is found under the tag, the lookup yields Nothing, and the value is then
        ' not written anywhere.
        Dim cell = sv.Cells(cellTag)
        If cell IsNot Nothing Then
            cell.Value = value
        End If

        Return cell
    End Function

    ''' <summary>
    ''' Returns Nothing when no cell carries the tag, because the function result is never assigned.
    ''' </summary>
    Public Function GetValue(cellTag As Object) As Object
        Dim cell As Cell = sv.Cells(CStr(cellTag))
        If cell IsNot Nothing Then
            GetValue = cell.Value
        End If
    End Function


    ''' <summary>
    ''' Returns -1 as a sentinel when the tag is not found, so callers must check before using the
    ''' result as an index.
    ''' </summary>
    Public Function GetRow(cellTag As Object) As Integer
        Dim cell = sv.Cells(CStr(cellTag))
        If cell IsNot Nothing Then
            GetRow = cell.Row.Index
        Else
            GetRow = -1
        End If
    End Function
    Public Function GetCol(cellTag As Object) As Integer
        Dim cell = sv.Cells(CStr(cellTag))
        If cell IsNot Nothing Then
            GetCol = cell.Column.Index
        Else
            GetCol = -1
        End If
    End Function
End Class
