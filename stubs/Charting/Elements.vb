' Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting, whose Mono
' copy throws NotImplementedException. This file holds the chart's parts (areas, axes, series and
' their points, legends, titles) with only the members that the program calls.
Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
        Line
        Column
    End Enum

    Public Enum Docking
        Top
        Right
        Bottom
        Left
    End Enum

    Public Enum LegendTableStyle
        Auto
        Wide
        Tall
    End Enum

    Public Enum TextOrientation
        Auto
        Horizontal
        Rotated90
        Rotated270
        Stacked
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Number
        Milliseconds
    End Enum

    Public Enum ChartImageFormat
        Jpeg
        Png
        Bmp
        Gif
    End Enum

    ''' <summary>A part of the chart that is found by its name.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Chart As Chart
    End Class

    ''' <summary>Elements found by index or by name; a change redraws the chart that holds them.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)
        Friend Chart As Chart

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                For Each element As T In Me
                    If element.Name = name Then Return element
                Next
                Throw New ArgumentException("No chart element is named '" & name & "'.")
            End Get
        End Property

        ''' <summary>
        ''' Any name is accepted here, including one already in the collection; the library's
        ''' collection throws an ArgumentException when an element with a name already in use is
        ''' added.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.Chart = Chart
            MyBase.InsertItem(index, item)
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)

        Public Overloads Function Add(ByVal name As String) As Series
            Dim s As New Series With {.Name = name}
            If Chart IsNot Nothing AndAlso Chart.ChartAreas.Count > 0 Then s.ChartArea = Chart.ChartAreas(0).Name
            Add(s)
            Return s
        End Function
    End Class

    ''' <summary>A place in percent of the chart; setting any value turns Auto off.</summary>
    Public Class ElementPosition
        Private _x, _y, _width, _height As Single
        Public Property Auto As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            Me.X = x : Me.Y = y : Me.Width = width : Me.Height = height
        End Sub

        Public Property X As Single
            Get
                Return _x
            End Get
            Set(ByVal value As Single)
                _x = value : Auto = False
            End Set
        End Property

        Public Property Y As Single
            Get
                Return _y
            End Get
            Set(ByVal value As Single)
                _y = value : Auto = False
            End Set
        End Property

        Public Property Width As Single
            Get
                Return _width
            End Get
            Set(ByVal value As Single)
                _width = value : Auto = False
            End Set
        End Property

        Public Property Height As Single
            Get
                Return _height
            End Get
            Set(ByVal value As Single)
                _height = value : Auto = False
            End Set
        End Property

        ''' <summary>The rectangle this position takes inside the given one.</summary>
        Friend Function ToRectangle(ByVal outer As RectangleF) As RectangleF
            Return New RectangleF(outer.X + outer.Width * X / 100, outer.Y + outer.Height * Y / 100, outer.Width * Width / 100, outer.Height * Height / 100)
        End Function
    End Class

    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
    End Class

    Public Class LabelStyle
        ''' <summary>A .NET number format, bare ("0.00") or in braces ("{0.00}").</summary>
        Public Property Format As String = ""

        Friend Function Apply(ByVal value As Double) As String
            Dim f As String = Format.Trim("{"c, "}"c)
            If f = "" Then Return Math.Round(value, 6).ToString("G6")
            Return value.ToString(f)
        End Function
    End Class

    Public Class AxisScrollBar
        Public Property Enabled As Boolean
    End Class

    Public Class AxisScaleView
        Public Property SizeType As DateTimeIntervalType
        Public Property Size As Double = Double.NaN
        Public Property Position As Double = Double.NaN
        Public Property Zoomable As Boolean
    End Class

    ''' <summary>NaN limits and an interval of 0 are worked out from the data.</summary>
    Public Class Axis
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double
        Public Property LabelStyle As New LabelStyle
        Public Property ScrollBar As New AxisScrollBar
        Public Property ScaleView As New AxisScaleView
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public Property Area3DStyle As New ChartArea3DStyle
        Public Property Position As New ElementPosition
        Public Property InnerPlotPosition As New ElementPosition
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}
        Public Property AxisLabel As String = ""
        Public Property IsEmpty As Boolean
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Friend Series As Series

        ''' <summary>
        ''' One point per X value, Y from the first list. An X that is not a number becomes the
        ''' point's axis label, as a category.
        ''' </summary>
        Public Sub DataBindXY(ByVal xValue As IEnumerable, ByVal ParamArray yValues As IEnumerable())
            Clear()
            Dim ys As New List(Of Object)
            ' Only the first Y list is read here, so any further lists are ignored, whereas the
            ' library's DataBindXY gives each point one Y value from every list passed.
            For Each y As Object In yValues(0)
                ys.Add(y)
            Next
            Dim i As Integer = 0
            For Each x As Object In xValue
                Dim p As New DataPoint
                If TypeOf x Is String AndAlso Not IsNumeric(x) Then
                    p.AxisLabel = CStr(x)
                Else
                    p.XValue = CDbl(x)
                End If
                If i < ys.Count AndAlso ys(i) IsNot Nothing AndAlso Not IsDBNull(ys(i)) Then
                    p.YValues = {CDbl(ys(i))}
                Else
                    p.IsEmpty = True
                End If
                Add(p)
                i += 1
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DataPoint)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub

        Private Sub Changed()
            If Series IsNot Nothing AndAlso Series.Chart IsNot Nothing Then Series.Chart.Invalidate()
        End Sub
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Private ReadOnly _points As New DataPointCollection

        Public Sub New()
            _points.Series = Me
        End Sub

        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property Color As Color = Color.Empty
        Public Property IsValueShownAsLabel As Boolean
        Public Property ToolTip As String = ""
        Public Property CustomProperties As String = ""
        Public Property IsXValueIndexed As Boolean

        Public ReadOnly Property Points As DataPointCollection
            Get
                Return _points
            End Get
        End Property
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Property Alignment As StringAlignment
        Public Property AutoFitMinFontSize As Integer
        Public Property DockedToChartArea As String = ""
        Public Property Docking As Docking = Docking.Right
        Public Property IsDockedInsideChartArea As Boolean
        Public Property TableStyle As LegendTableStyle
        Public Property Position As New ElementPosition
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Private _text As String = ""
        Public Property Docking As Docking = Docking.Top
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property TextOrientation As TextOrientation

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                If Chart IsNot Nothing Then Chart.Invalidate()
            End Set
        End Property
    End Class

End Namespace
