' Part of the Excel stand-in (see Application.vb): the parts of a chart (see Chart.vb) and what is set on them.
Public Class ChartTitle
    Public Property Text As String = ""
    Public ReadOnly Property Font As New Font
End Class

''' <summary>An axis's title, like the chart's.</summary>
Public Class AxisTitle
    Inherits ChartTitle
End Class

Public Class Axis
    ''' <summary>Whether the axis is shown (Chart.HasAxis).</summary>
    Friend Shown As Boolean = True
    Public Property HasTitle As Boolean
    Public ReadOnly Property AxisTitle As New AxisTitle
    Public ReadOnly Property TickLabels As New TickLabels
    Public Property HasMajorGridlines As Boolean
    Public Property HasMinorGridlines As Boolean
End Class

Public Class TickLabels
    Public ReadOnly Property Font As New Font
End Class

Public Class Legend
    Public Property Position As XlLegendPosition = XlLegendPosition.xlLegendPositionRight
    Public ReadOnly Property Font As New Font
    Public Property Shadow As Boolean
    Public ReadOnly Property Border As New Border
End Class

Public Class DataTable
    Public ReadOnly Property Font As New Font
End Class

Public Class SeriesCollection
    Inherits List(Of Series)
End Class

''' <summary>A column of the source range: its name, its values (0 for text) and the labels on its points.</summary>
Public Class Series
    Friend Name As String, Values() As Double
    Friend ReadOnly Labels As New DataLabels
    Public Property BarShape As XlBarShape

    ''' <summary>All labels, or label Index (from 1).</summary>
    Public Function DataLabels(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return Labels
        Return Labels(CInt(Index) - 1)
    End Function
End Class

Public Class DataLabels
    Inherits List(Of DataLabel)
End Class

Public Class DataLabel
    Friend Text As String
    Public ReadOnly Property Font As New Font
End Class

Public Class ChartGroups
    Inherits List(Of ChartGroup)
End Class

Public Class ChartGroup
    Public Property VaryByCategories As Boolean
End Class

Public Class Interior
    Public Property ColorIndex As Object

    ''' <summary>Filled (white) unless the colour index is xlColorIndexNone.</summary>
    Friend ReadOnly Property Filled As Boolean
        Get
            Return ColorIndex Is Nothing OrElse CInt(ColorIndex) <> XlColorIndex.xlColorIndexNone
        End Get
    End Property
End Class

Public Class PlotArea
    Public ReadOnly Property Interior As New Interior
End Class

Public Class Walls
    Public ReadOnly Property Interior As New Interior
End Class

Public Class ChartArea
    Private ReadOnly chart As Chart
    Public ReadOnly Property Interior As New Interior

    Friend Sub New(chart As Chart)
        Me.chart = chart
    End Sub

    ''' <summary>Puts the chart's picture on the clipboard: the application domain's data slot "Clipboard.Image", where
    ''' VBprinter's Clipboard stand-in takes it (Mono's clipboard gives back no images here).</summary>
    Public Sub Copy()
        AppDomain.CurrentDomain.SetData("Clipboard.Image", chart.Draw())
    End Sub
End Class
