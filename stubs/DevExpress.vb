' Stand-in for DevExpress WinForms controls (no registry serves DevExpress): thin subclasses of WinForms controls with the members this project calls.
' Styling members only hold what is set. Helper objects are classes held by their owner, so writes through them stick.

Namespace DevExpress.Utils

    Public Enum HorzAlignment
        [Default]
        Center
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    Public Class AppearanceObject
        Public Property Font As Font
        Public Property BackColor As Color
        Public ReadOnly Property Options As New AppearanceOptions()
        Public ReadOnly Property TextOptions As New TextOptions()
    End Class

End Namespace

Namespace DevExpress.Utils.Svg

    Public Class SvgImage
        Private ReadOnly _data As Byte()

        ' Resources build it from the file's stream; the bytes are kept but not drawn.
        Public Sub New(stream As System.IO.Stream)
            Using copy As New System.IO.MemoryStream()
                stream.CopyTo(copy)
                _data = copy.ToArray()
            End Using
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Layout

    Public Class StackPanel
        Inherits FlowLayoutPanel
        Implements System.ComponentModel.ISupportInitialize

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        Simple
    End Enum

    Public Enum PaintStyles
        [Default]
        Light
    End Enum

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public ReadOnly Property Kind As ButtonPredefines
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Enum LabelAutoSizeMode
        [Default]
        None
    End Enum

    Public Enum ImageAlignToText
        [Default]
        LeftCenter
    End Enum

    Public Class ImageOptions
        Public Property SvgImage As Global.DevExpress.Utils.Svg.SvgImage
        Public Property SvgImageSize As Size
    End Class

    Public Class IconOptions
        Public Property Image As Image
    End Class

    Public Class LookAndFeelOptions
        Public Property SkinName As String
        Public Property UseDefaultLookAndFeel As Boolean
    End Class

    Public Class MaskSettings
        ' The mask only filters typing; NumericUpDown already edits numbers, so it is ignored.
        Public Sub [Set](name As String, value As String)
        End Sub
    End Class

    Public Class RepositoryItem
        Implements System.ComponentModel.ISupportInitialize

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckEditProperties
        Inherits RepositoryItem

        Private ReadOnly _owner As CheckEdit

        Public Sub New(owner As CheckEdit)
            _owner = owner
        End Sub

        ' The caption is the check box's Text.
        Public Property Caption As String
            Get
                Return _owner.Text
            End Get
            Set(value As String)
                _owner.Text = value
            End Set
        End Property
    End Class

    Public Class TextEditProperties
        Inherits RepositoryItem

        Public ReadOnly Property Appearance As New Global.DevExpress.Utils.AppearanceObject()
    End Class

    Public Class SpinEditProperties
        Inherits RepositoryItem

        Private ReadOnly _owner As SpinEdit
        Private _maxValue As Decimal

        Public Sub New(owner As SpinEdit)
            _owner = owner
        End Sub

        Public ReadOnly Property Buttons As New Global.DevExpress.XtraEditors.Controls.EditorButtonCollection()
        Public ReadOnly Property MaskSettings As New MaskSettings()
        ''' <summary>
        ''' Only held: it does not change DecimalPlaces or the increment, unlike DevExpress, where
        ''' False keeps the editor to whole numbers.
        ''' </summary>
        Public Property IsFloatValue As Boolean

        ' 0 means no cap.
        Public Property MaxValue As Decimal
            Get
                Return _maxValue
            End Get
            Set(value As Decimal)
                _maxValue = value
                _owner.Maximum = If(value = 0, SpinEdit.NoLimit, value)
            End Set
        End Property
    End Class

    Public Class XtraForm
        Inherits Form

        Public ReadOnly Property Appearance As New Global.DevExpress.Utils.AppearanceObject()
        Public ReadOnly Property IconOptions As New IconOptions()
        Public ReadOnly Property LookAndFeel As New LookAndFeelOptions()
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>
        ''' The shadowed BorderStyle is only held and never reaches the Panel's own BorderStyle, so
        ''' this panel draws no border whatever value is set, unlike DevExpress, whose PanelControl
        ''' draws the chosen border style.
        ''' </summary>
        Public Shadows Property BorderStyle As Global.DevExpress.XtraEditors.Controls.BorderStyles

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property Appearance As New Global.DevExpress.Utils.AppearanceObject()
        Public ReadOnly Property ImageOptions As New ImageOptions()
        Public Property PaintStyle As Global.DevExpress.XtraEditors.Controls.PaintStyles
    End Class

    Public Class LabelControl
        Inherits Label

        Public ReadOnly Property Appearance As New Global.DevExpress.Utils.AppearanceObject()
        Public ReadOnly Property ImageOptions As New ImageOptions()
        Public Property AutoSizeMode As LabelAutoSizeMode
        Public Property ImageAlignToText As ImageAlignToText
    End Class

    Public Class CheckEdit
        Inherits CheckBox

        Public ReadOnly Property Properties As CheckEditProperties

        Public Sub New()
            Properties = New CheckEditProperties(Me)
        End Sub
    End Class

    Public Class TextEdit
        Inherits TextBox

        Public ReadOnly Property Properties As New TextEditProperties()

        Public Event EditValueChanged(sender As Object, e As EventArgs)

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class SpinEdit
        Inherits NumericUpDown

        ' The range used where no cap is set, wide enough for any value the code sets.
        Friend Const NoLimit As Decimal = Integer.MaxValue

        Public ReadOnly Property Properties As SpinEditProperties

        Public Event EditValueChanged(sender As Object, e As EventArgs)

        Public Sub New()
            Minimum = -NoLimit
            Maximum = NoLimit
            Properties = New SpinEditProperties(Me)
        End Sub

        ' A value past the cap is clamped to it rather than thrown on.
        Public Shadows Property Value As Decimal
            Get
                Return MyBase.Value
            End Get
            Set(value As Decimal)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = Convert.ToDecimal(value)
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
