' Stand-in for the chart control of System.Windows.Forms.DataVisualization.Charting, whose Mono
' copy throws NotImplementedException. The Chart control holds areas, series, legends and titles,
' binds data, and draws the series plain and flat on screen and into image files.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Crimson,
            Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.Sienna, Color.HotPink, Color.Olive}

        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Legends As New ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Titles As New ChartNamedElementCollection(Of Title)

        Public Sub New()
            ChartAreas.Chart = Me
            Series.Chart = Me
            Legends.Chart = Me
            Titles.Chart = Me
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>
        ''' One series for each distinct value of the group field, each row a point with X from the
        ''' X field (text becomes the axis label) and Y from the Y field.
        ''' </summary>
        Public Sub DataBindCrossTable(ByVal dataSource As IEnumerable, ByVal seriesGroupByField As String, ByVal xField As String, ByVal yFields As String, ByVal otherFields As String)
            ' The otherFields argument is ignored in this stub, whereas the library's
            ' DataBindCrossTable reads it to fill extra point properties such as labels or
            ' tooltips.
            For Each row As Object In dataSource
                Dim fields As PropertyDescriptorCollection = TypeDescriptor.GetProperties(row)
                Dim name As String = CStr(fields(seriesGroupByField).GetValue(row))
                Dim s As Series = Series.FirstOrDefault(Function(x) x.Name = name)
                If s Is Nothing Then s = Series.Add(name)
                Dim xv As Object = fields(xField).GetValue(row)
                ' The yFields argument is used here as a single field name, whereas the library
                ' accepts a comma-separated list and gives each point one Y value for each field.
                Dim yv As Object = fields(yFields).GetValue(row)
                Dim p As New DataPoint
                If TypeOf xv Is String Then p.AxisLabel = CStr(xv) Else p.XValue = CDbl(xv)
                If yv Is Nothing OrElse IsDBNull(yv) Then p.IsEmpty = True Else p.YValues = {CDbl(yv)}
                s.Points.Add(p)
            Next
        End Sub

        ''' <summary>
        ''' Gives every series the same axis labels in the same order, adding empty points where a
        ''' series lacks a label.
        ''' </summary>
        Public Sub AlignDataPointsByAxisLabel()
            Dim labels As List(Of String) = AxisLabels()
            For Each s As Series In Series
                Dim old As List(Of DataPoint) = s.Points.ToList()
                s.Points.Clear()
                For Each label As String In labels
                    Dim p As DataPoint = old.FirstOrDefault(Function(q) q.AxisLabel = label)
                    If p Is Nothing Then p = New DataPoint With {.AxisLabel = label, .IsEmpty = True}
                    s.Points.Add(p)
                Next
            Next
        End Sub

        Public Sub SaveImage(ByVal imageFileName As String, ByVal format As ChartImageFormat)
            ' This stub maps only four image formats, while the library's SaveImage also writes
            ' TIFF and EMF formats.
            Dim formats As ImageFormat() = {ImageFormat.Jpeg, ImageFormat.Png, ImageFormat.Bmp, ImageFormat.Gif}
            Using picture As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                Using g As Graphics = Graphics.FromImage(picture)
                    Render(g, New Rectangle(0, 0, picture.Width, picture.Height))
                End Using
                picture.Save(imageFileName, formats(format))
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        ''' <summary>The distinct axis labels of all series, in the order they first appear.</summary>
        Private Function AxisLabels() As List(Of String)
            Dim labels As New List(Of String)
            For Each s As Series In Series
                For Each p As DataPoint In s.Points
                    If Not labels.Contains(p.AxisLabel) Then labels.Add(p.AxisLabel)
                Next
            Next
            Return labels
        End Function

        Private Function SeriesColor(ByVal s As Series) As Color
            If Not s.Color.IsEmpty Then Return s.Color
            Return Palette(Series.IndexOf(s) Mod Palette.Length)
        End Function

        ''' <summary>A round step (1, 2 or 5 times a power of ten) giving about the given count of steps.</summary>
        Private Shared Function RoundStep(ByVal range As Double, ByVal steps As Integer) As Double
            If range <= 0 OrElse Double.IsNaN(range) OrElse Double.IsInfinity(range) Then Return 1
            Dim raw As Double = range / steps
            Dim magnitude As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim digit As Double = raw / magnitude
            If digit > 5 Then Return 10 * magnitude
            If digit > 2 Then Return 5 * magnitude
            If digit > 1 Then Return 2 * magnitude
            Return magnitude
        End Function

        Private Shared Function IsFinite(ByVal v As Double) As Boolean
            Return Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)
        End Function

        Private Sub Render(ByVal g As Graphics, ByVal bounds As Rectangle)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.FillRectangle(New SolidBrush(BackColor), bounds)
            Dim area As New RectangleF(bounds.X + 4, bounds.Y + 4, bounds.Width - 8, bounds.Height - 8)
            Dim font As Font = Me.Font
            Dim lineHeight As Single = g.MeasureString("Ag", font).Height

            ' This stub draws only the first legend, docked on the right or, for any other
            ' docking, along the bottom, whereas the library draws every legend and also places
            ' legends at the top or on the left.
            If Legends.Count > 0 AndAlso Series.Count > 0 Then
                Dim right As Boolean = Legends(0).Docking = Docking.Right
                Dim widest As Single = Series.Max(Function(s) g.MeasureString(s.Name, font).Width) + 24
                Dim perRow As Integer = If(right, 1, Math.Max(1, CInt(Math.Floor(area.Width / widest))))
                Dim rows As Integer = CInt(Math.Ceiling(Series.Count / perRow))
                Dim top As Single = If(right, area.Y, area.Bottom - rows * lineHeight)
                Dim left As Single = If(right, area.Right - widest, area.X + (area.Width - Math.Min(perRow, Series.Count) * widest) / 2)
                For i As Integer = 0 To Series.Count - 1
                    Dim x As Single = left + (i Mod perRow) * widest
                    Dim y As Single = top + (i \ perRow) * lineHeight
                    g.FillRectangle(New SolidBrush(SeriesColor(Series(i))), x, y + lineHeight / 4, 14, lineHeight / 2)
                    g.DrawString(Series(i).Name, font, Brushes.Black, x + 18, y)
                Next
                If right Then area.Width -= widest Else area.Height -= rows * lineHeight + 4
            End If
            For Each t As Title In Titles
                If t.Text = "" Then Continue For
                Dim size As SizeF = g.MeasureString(t.Text, font)
                Select Case t.Docking
                    Case Docking.Top
                        g.DrawString(t.Text, font, Brushes.Black, area.X + (area.Width - size.Width) / 2, area.Y)
                        area = New RectangleF(area.X, area.Y + size.Height, area.Width, area.Height - size.Height)
                    Case Docking.Bottom
                        g.DrawString(t.Text, font, Brushes.Black, area.X + (area.Width - size.Width) / 2, area.Bottom - size.Height)
                        area.Height -= size.Height
                    Case Else
                        Dim state As GraphicsState = g.Save()
                        Dim left As Boolean = t.Docking = Docking.Left
                        g.TranslateTransform(If(left, area.X, area.Right), area.Y + area.Height / 2)
                        g.RotateTransform(If(left, -90, 90))
                        g.DrawString(t.Text, font, Brushes.Black, -size.Width / 2, If(left, 0, -size.Height))
                        g.Restore(state)
                        If left Then area.X += size.Height
                        area.Width -= size.Height
                End Select
            Next

            ' This stub draws only the first chart area, whereas the library lays out and draws
            ' every chart area.
            If ChartAreas.Count = 0 Then Return
            DrawArea(g, ChartAreas(0), area, font, lineHeight)
        End Sub

        Private Sub DrawArea(ByVal g As Graphics, ByVal ca As ChartArea, ByVal area As RectangleF, ByVal font As Font, ByVal lineHeight As Single)
            Dim labels As List(Of String) = AxisLabels()
            Dim categorical As Boolean = Series.Any(Function(s) s.IsXValueIndexed) OrElse labels.Any(Function(l) l <> "")
            Dim xOf = Function(s As Series, i As Integer) As Double
                          Dim p As DataPoint = s.Points(i)
                          If Not categorical Then Return p.XValue
                          If p.AxisLabel <> "" Then Return labels.IndexOf(p.AxisLabel) + 1
                          Return i + 1
                      End Function
            ' A point is drawn and spans the axes only when it is not empty and both X and Y are finite.
            Dim shown = Function(s As Series, i As Integer) Not s.Points(i).IsEmpty AndAlso IsFinite(xOf(s, i)) AndAlso IsFinite(s.Points(i).YValues(0))

            ' The ranges: the axes' own limits where set, else the data's, with the scale view on X.
            Dim xs As New List(Of Double), ys As New List(Of Double)
            For Each s As Series In Series
                For i As Integer = 0 To s.Points.Count - 1
                    If Not shown(s, i) Then Continue For
                    xs.Add(xOf(s, i))
                    ys.Add(s.Points(i).YValues(0))
                Next
            Next
            Dim xMin, xMax As Double
            If categorical Then
                xMin = 0.5
                xMax = If(labels.Any(Function(l) l = ""), Series.Select(Function(s) s.Points.Count).DefaultIfEmpty(1).Max(), labels.Count) + 0.5
            ElseIf xs.Count > 0 Then
                xMin = xs.Min() : xMax = xs.Max()
                Dim pad As Double = If(xMax > xMin, (xMax - xMin) * 0.05, 1)
                xMin -= pad : xMax += pad
            Else
                xMin = 0 : xMax = 1
            End If
            If Not Double.IsNaN(ca.AxisX.Minimum) Then xMin = ca.AxisX.Minimum
            If Not Double.IsNaN(ca.AxisX.Maximum) Then xMax = ca.AxisX.Maximum
            Dim view As AxisScaleView = ca.AxisX.ScaleView
            If Not Double.IsNaN(view.Size) AndAlso view.Size > 0 Then
                Dim start As Double = If(Double.IsNaN(view.Position), xMin, If(categorical, view.Position - 0.5, view.Position))
                xMax = Math.Min(start + view.Size, xMax)
                xMin = Math.Min(start, xMax - 1)
            End If

            Dim yMin As Double = If(ys.Count > 0, Math.Min(ys.Min(), 0), 0)
            Dim yMax As Double = If(ys.Count > 0, ys.Max(), 1)
            ' When all values are positive and no series is a column series, the Y axis here
            ' starts at the smallest value, whereas the library's axis starts from zero by
            ' default.
            If ys.Count > 0 AndAlso ys.Min() > 0 AndAlso Series.All(Function(s) s.ChartType <> SeriesChartType.Column) Then yMin = ys.Min()
            Dim yStep As Double = If(ca.AxisY.Interval > 0, ca.AxisY.Interval, RoundStep(yMax - yMin, 6))
            If Double.IsNaN(ca.AxisY.Minimum) Then yMin = Math.Floor(yMin / yStep) * yStep Else yMin = ca.AxisY.Minimum
            If Double.IsNaN(ca.AxisY.Maximum) Then yMax = Math.Ceiling(yMax / yStep) * yStep Else yMax = ca.AxisY.Maximum
            If yMax <= yMin Then yMax = yMin + yStep

            Dim yLabels As New List(Of Double)
            Dim v As Double = yMin
            While v <= yMax + yStep / 1000 AndAlso yLabels.Count < 200
                yLabels.Add(v)
                v += yStep
            End While
            Dim labelWidth As Single = yLabels.Max(Function(y) g.MeasureString(ca.AxisY.LabelStyle.Apply(y), font).Width)
            Dim plot As New RectangleF(area.X + labelWidth + 6, area.Y + lineHeight / 2, area.Width - labelWidth - 12, area.Height - lineHeight * 2)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            Dim px = Function(x As Double) CSng(plot.X + (x - xMin) / (xMax - xMin) * plot.Width)
            Dim py = Function(y As Double) CSng(plot.Bottom - (y - yMin) / (yMax - yMin) * plot.Height)

            ' Grid, axes and their labels.
            For Each y As Double In yLabels
                g.DrawLine(Pens.Gainsboro, plot.X, py(y), plot.Right, py(y))
                Dim text As String = ca.AxisY.LabelStyle.Apply(y)
                g.DrawString(text, font, Brushes.Black, plot.X - g.MeasureString(text, font).Width - 3, py(y) - lineHeight / 2)
            Next
            Dim xTicks As New List(Of Double)
            If categorical Then
                Dim stride As Integer = 1
                Dim widest As Single = labels.Select(Function(l) g.MeasureString(l, font).Width).DefaultIfEmpty(10).Max() + 6
                While stride * plot.Width / (xMax - xMin) < widest AndAlso stride < 1000
                    stride += 1
                End While
                For i As Integer = CInt(Math.Ceiling(xMin)) To CInt(Math.Floor(xMax)) Step stride
                    If i >= 1 Then xTicks.Add(i)
                Next
            Else
                Dim xStep As Double = If(ca.AxisX.Interval > 0, ca.AxisX.Interval, RoundStep(xMax - xMin, 8))
                Dim x As Double = Math.Ceiling(xMin / xStep) * xStep
                While x <= xMax AndAlso xTicks.Count < 200
                    xTicks.Add(x)
                    x += xStep
                End While
            End If
            For Each x As Double In xTicks
                Dim text As String = If(categorical, If(x <= labels.Count, labels(CInt(x) - 1), ""), ca.AxisX.LabelStyle.Apply(x))
                g.DrawLine(Pens.Black, px(x), plot.Bottom, px(x), plot.Bottom + 3)
                g.DrawString(text, font, Brushes.Black, px(x) - g.MeasureString(text, font).Width / 2, plot.Bottom + 3)
            Next
            g.DrawLine(Pens.Black, plot.X, plot.Y, plot.X, plot.Bottom)
            g.DrawLine(Pens.Black, plot.X, plot.Bottom, plot.Right, plot.Bottom)

            ' The series, each by its chart type; columns share each X slot.
            Dim state As GraphicsState = g.Save()
            g.SetClip(plot)
            Dim columns As List(Of Series) = Series.Where(Function(s) s.ChartType = SeriesChartType.Column).ToList()
            Dim slot As Double = If(categorical, 1, (xMax - xMin) / 20) * 0.8
            Dim baseY As Single = py(Math.Max(yMin, Math.Min(0, yMax)))
            For Each s As Series In Series
                Dim brush As New SolidBrush(SeriesColor(s))
                Dim pen As New Pen(SeriesColor(s), 2)
                Dim last As PointF? = Nothing
                For i As Integer = 0 To s.Points.Count - 1
                    Dim p As DataPoint = s.Points(i)
                    If Not shown(s, i) Then Continue For
                    Dim at As New PointF(px(xOf(s, i)), py(p.YValues(0)))
                    Select Case s.ChartType
                        Case SeriesChartType.Column
                            Dim k As Integer = columns.IndexOf(s)
                            Dim left As Single = px(xOf(s, i) - slot / 2 + k * slot / columns.Count)
                            Dim right As Single = px(xOf(s, i) - slot / 2 + (k + 1) * slot / columns.Count)
                            g.FillRectangle(brush, left, Math.Min(at.Y, baseY), Math.Max(right - left - 1, 1), Math.Abs(baseY - at.Y))
                        Case SeriesChartType.Line
                            If last.HasValue Then g.DrawLine(pen, last.Value, at)
                            g.FillEllipse(brush, at.X - 2, at.Y - 2, 4, 4)
                        ' Any chart type other than Column and Line is drawn here as plain dots,
                        ' while the library draws each type, such as Bar, Area or Pie, in its own
                        ' form.
                        Case Else
                            g.FillEllipse(brush, at.X - 4, at.Y - 4, 8, 8)
                    End Select
                    last = at
                    If s.IsValueShownAsLabel Then g.DrawString(ca.AxisY.LabelStyle.Apply(p.YValues(0)), font, Brushes.Black, at.X, at.Y - lineHeight)
                Next
                brush.Dispose()
                pen.Dispose()
            Next
            g.Restore(state)
        End Sub
    End Class

End Namespace
