' Stand-in for FarPoint Spread (no registry serves it): pictures, borders, shapes and the chart
' model. They hold what is set on them; nothing is drawn.
Namespace FarPoint.Win
    Public Enum RenderStyle
        Normal
        Stretch
        StretchAndScale
    End Enum

    Public Class Picture
        Public Sub New(image As Image)
            Me.Image = image
        End Sub

        Public ReadOnly Property Image As Image
        Public Property Style As RenderStyle
    End Class

    ''' <summary>One side of a cell border.</summary>
    Public Class ComplexBorderSide
    End Class

    ''' <summary>A cell border; a side that is Nothing is not drawn.</summary>
    Public Class ComplexBorder
        Public Sub New(left As ComplexBorderSide, top As ComplexBorderSide, right As ComplexBorderSide, bottom As ComplexBorderSide)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public ReadOnly Property Left As ComplexBorderSide
        Public ReadOnly Property Top As ComplexBorderSide
        Public ReadOnly Property Right As ComplexBorderSide
        Public ReadOnly Property Bottom As ComplexBorderSide
    End Class
End Namespace

Namespace FarPoint.Win.Spread.DrawingSpace
    Public Class RectangleShape
        Public Property BackColor As Color
        Public Property Parent As Control
        Public Property BackgroundImage As Picture
        Public Property ShapeOutlineColor As Color
        Public Property Location As Point
        Public Property Size As Size
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Chart
    Public Class SpreadChart
        Public ReadOnly Property Model As New ChartModel()
        Public Property Rectangle As Rectangle
        Public Property SheetName As String
    End Class

    Public Class ChartModel
        Public ReadOnly Property PlotAreas As New List(Of Global.FarPoint.Win.Chart.YPlotArea)
        Public ReadOnly Property LegendAreas As New List(Of Global.FarPoint.Win.Chart.LegendArea)
    End Class
End Namespace

Namespace FarPoint.Win.Chart
    Public Class YPlotArea
        Public ReadOnly Property XAxis As New Axis()
        Public ReadOnly Property YAxes As New List(Of Axis) From {New Axis()}
        Public ReadOnly Property Series As New List(Of SeriesBase)
    End Class

    Public Class Axis
        Public Property Title As String
        Public Property LabelTextFont As Font
        Public Property MajorGridLine As SolidLine
    End Class

    Public Class SolidLine
        Public Sub New(color As Color, width As Single)
            Me.Color = color
            Me.Width = width
        End Sub

        Public ReadOnly Property Color As Color
        Public ReadOnly Property Width As Single
    End Class

    Public MustInherit Class SeriesBase
    End Class

    Public MustInherit Class YSeries
        Inherits SeriesBase

        Public ReadOnly Property CategoryNames As New List(Of String)
        Public ReadOnly Property Values As New List(Of Double)
        Public Property SeriesName As String
    End Class

    Public Class BarSeries
        Inherits YSeries
    End Class

    Public Class LineSeries
        Inherits YSeries
    End Class

    Public Class AreaSeries
        Inherits YSeries
    End Class

    Public Class PointSeries
        Inherits YSeries
    End Class

    Public Class ClusteredBarSeries
        Inherits SeriesBase

        Public ReadOnly Property Series As New List(Of BarSeries)
    End Class

    Public Class LegendArea
        Public Property Location As PointF
        Public Property AlignmentX As Single
        Public Property AlignmentY As Single
    End Class
End Namespace
