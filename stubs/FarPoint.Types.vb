' Stand-in for FarPoint Spread (no registry serves it): cell types, print settings, event
' arguments, enums and the plain holders that the grid model uses.
Namespace FarPoint.Win.Spread

    ''' <summary>
    ''' Only General, Left and Center are defined in this stub. FarPoint Spread's
    ''' CellHorizontalAlignment also has Right and further values.
    ''' </summary>
    Public Enum CellHorizontalAlignment
        General
        Left
        Center
    End Enum

    ''' <summary>
    ''' Only General and Center exist in this stub. FarPoint Spread's CellVerticalAlignment also has
    ''' Top and Bottom.
    ''' </summary>
    Public Enum CellVerticalAlignment
        General
        Center
    End Enum

    Public Enum CheckBoxPictureIndex
        [True]
        TruePressed
        [False]
        FalsePressed
    End Enum

    ''' <summary>
    ''' This stub holds only two cursor kinds. FarPoint Spread's CursorType has several more.
    ''' </summary>
    Public Enum CursorType
        Normal
        LockedCell
    End Enum

    Public Enum InputMapMode
        WhenFocused
    End Enum

    ''' <summary>
    ''' Always is missing from this stub. FarPoint Spread's ScrollBarPolicy has it alongside
    ''' AsNeeded and Never.
    ''' </summary>
    Public Enum ScrollBarPolicy
        AsNeeded
        Never
    End Enum

    Public Enum NonEmptyItemFlag
        Data
    End Enum

    Public Enum PrintOrientation
        Auto
        Portrait
        Landscape
    End Enum

    Public Enum PrintType
        All
    End Enum

    Public Enum Centering
        None
        Horizontal
    End Enum

    Public Enum ResetOption
        None
        All
    End Enum

    Public Enum GridLineType
        None
    End Enum

    <Flags>
    Public Enum LegacyBehaviors
        None = 0
    End Enum

    Public Enum ButtonDrawModes
        None = 0
    End Enum

    Public Class GridLine
        Public Sub New(type As GridLineType)
            Me.Type = type
        End Sub

        Public ReadOnly Property Type As GridLineType
    End Class

    Public Structure CellPadding
        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public ReadOnly Property Left As Integer
        Public ReadOnly Property Top As Integer
        Public ReadOnly Property Right As Integer
        Public ReadOnly Property Bottom As Integer
    End Structure

    Public Class Keystroke
        Public Sub New(key As Keys, modifiers As Keys)
            KeyData = key Or modifiers
        End Sub

        Friend ReadOnly Property KeyData As Keys
    End Class

    Public NotInheritable Class SpreadActions
        ''' <summary>Copies the selection to the clipboard as plain text.</summary>
        Public Shared ReadOnly ClipboardCopyAsString As New SpreadActions()
    End Class

    ''' <summary>The keys bound to actions for one input mode.</summary>
    Public Class InputMap
        Private ReadOnly _actions As New Dictionary(Of Keys, Object)

        Public Sub Put(key As Keystroke, action As Object)
            _actions(key.KeyData) = action
        End Sub

        Public Function [Get](key As Keystroke) As Object
            Return If(_actions.ContainsKey(key.KeyData), _actions(key.KeyData), Nothing)
        End Function
    End Class

    Public Class PrintMargin
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Class

    Public Class PrintInfo
        Public Property Header As String
        Public Property Footer As String
        Public Property PrintType As PrintType
        Public Property Centering As Centering
        Public Property Margin As New PrintMargin()
        Public Property ZoomFactor As Single = 1
        Public Property Orientation As PrintOrientation
        Public Property BestFitRows As Boolean
        Public Property ShowColor As Boolean
        Public Property Preview As Boolean
        Public Property ShowPrintDialog As Boolean
        Public Property SmartPrintRules As New SmartPrintRulesCollection()
        Public Property SmartPrintPagesWide As Integer
        Public Property SmartPrintPagesTall As Integer
        Public Property UseSmartPrint As Boolean
        Public Property ShowShadows As Boolean
        Public Property ShowBorder As Boolean

        Friend Function Copy() As PrintInfo
            Dim info = DirectCast(MemberwiseClone(), PrintInfo)
            info.Margin = New PrintMargin With {.Left = Margin.Left, .Right = Margin.Right, .Top = Margin.Top, .Bottom = Margin.Bottom}
            info.SmartPrintRules = New SmartPrintRulesCollection()
            For Each rule In SmartPrintRules
                info.SmartPrintRules.Add(rule)
            Next
            Return info
        End Function
    End Class

    Public MustInherit Class SmartPrintRule
        Protected Sub New(reset As ResetOption)
            Me.ResetOption = reset
        End Sub

        Public ReadOnly Property ResetOption As ResetOption
    End Class

    Public Class SmartPrintRulesCollection
        Inherits System.Collections.ObjectModel.Collection(Of SmartPrintRule)
    End Class

    Public Class LandscapeRule
        Inherits SmartPrintRule

        Public Sub New(reset As ResetOption)
            MyBase.New(reset)
        End Sub
    End Class

    Public Class ScaleRule
        Inherits SmartPrintRule

        Public Sub New(reset As ResetOption, startFactor As Single, endFactor As Single, interval As Single)
            MyBase.New(reset)
            Me.StartFactor = startFactor
            Me.EndFactor = endFactor
            Me.Interval = interval
        End Sub

        Public ReadOnly Property StartFactor As Single
        Public ReadOnly Property EndFactor As Single
        Public ReadOnly Property Interval As Single
    End Class

    Public Class EditorNotifyEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, column As Integer, button As MouseButtons, columnHeader As Boolean)
            Me.Row = row
            Me.Column = column
            Me.Button = button
            Me.ColumnHeader = columnHeader
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property ColumnHeader As Boolean
    End Class

    Public Class DragDropBlockEventArgs
        Inherits EventArgs

        Public Sub New(rowBegin As Integer, rowEnd As Integer, destinationRowBegin As Integer)
            Me.RowBegin = rowBegin
            Me.RowEnd = rowEnd
            Me.DestinationRowBegin = destinationRowBegin
        End Sub

        Public Property Cancel As Boolean
        Public ReadOnly Property RowBegin As Integer
        Public ReadOnly Property RowEnd As Integer
        Public ReadOnly Property DestinationRowBegin As Integer
    End Class

    Public Class PrintPreviewShowingEventArgs
        Inherits EventArgs

        Public Sub New(previewDialog As Form, previewControl As PrintPreviewControl)
            Me.PreviewDialog = previewDialog
            Me.PreviewControl = previewControl
        End Sub

        Public Property Cancel As Boolean
        Public ReadOnly Property PreviewDialog As Form
        Public ReadOnly Property PreviewControl As PrintPreviewControl
    End Class

    ''' <summary>The size of a block of copied cells, as put on the clipboard (serializable, as the clipboard needs).</summary>
    <Serializable>
    Public Class CellInfoRange
        Public Sub New(rowCount As Integer, columnCount As Integer)
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
        End Sub

        Public ReadOnly Property RowCount As Integer
        Public ReadOnly Property ColumnCount As Integer
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Class CellRange
        Public Sub New(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            Me.Row = row
            Me.Column = column
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property RowCount As Integer
        Public ReadOnly Property ColumnCount As Integer

        Friend Function Contains(row As Integer, column As Integer) As Boolean
            Return row >= Me.Row AndAlso row < Me.Row + RowCount AndAlso column >= Me.Column AndAlso column < Me.Column + ColumnCount
        End Function
    End Class
End Namespace

Namespace FarPoint.Win.Spread.CellType
    ''' <summary>The base of every cell type; ToString gives the type's name.</summary>
    Public MustInherit Class BaseCellType
        Public Overrides Function ToString() As String
            Return Me.GetType().Name
        End Function
    End Class

    Public Class ComboBoxCellType
        Inherits BaseCellType

        Public Property Items As String()
        Public Property ItemData As String()
        Public Property ListWidth As Integer
        Public Property Editable As Boolean
    End Class

    Public Class TextCellType
        Inherits BaseCellType

        Public Property Multiline As Boolean
    End Class

    Public Class ImageCellType
        Inherits BaseCellType

        Public Property Style As RenderStyle
    End Class

    Public Class CheckBoxCellType
        Inherits BaseCellType

        Private ReadOnly _pictures As New Dictionary(Of CheckBoxPictureIndex, Image)

        Public Property Caption As String

        Public Property Picture(index As CheckBoxPictureIndex) As Image
            Get
                Return If(_pictures.ContainsKey(index), _pictures(index), Nothing)
            End Get
            Set(value As Image)
                _pictures(index) = value
            End Set
        End Property
    End Class

    Public Class BarCodeCellType
        Inherits BaseCellType

        ''' <summary>The kind of code drawn, such as BarCode.QRCode.</summary>
        Public Property Type As Object
        Public Property AutoStretch As Boolean = True
        Public Property BarSize As BarCode.BarSize
    End Class
End Namespace

Namespace FarPoint.Win.Spread.CellType.BarCode
    Public Class QRCode
        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    Public Structure BarSize
        Public Sub New(width As String, height As String)
            Me.Width = width
            Me.Height = height
        End Sub

        Public ReadOnly Property Width As String
        Public ReadOnly Property Height As String
    End Structure
End Namespace

Namespace FarPoint.Excel
    <Flags>
    Public Enum ExcelSaveFlags
        None = 0
        RowHeaders = 2
        ColumnHeaders = 4
        Xlsx = 16
    End Enum
End Namespace
