' Charts the normalized quantities of target assays, read from the shared HashAssay and
' HashAssayPropierties tables, and redraws the chart whenever a display setting changes. initData
' is the one drawing routine. It flattens the data into an assay/sample/value DataTable and binds
' it as a cross table, so that either samples or assays become the series. It then sets the scroll
' view, the Y-axis scale and the legend layout. The combo and slider handlers only update
' form-level fields and call initData again, saving the current horizontal scroll position first
' so the redraw keeps it, while CalcStepSize supplies the rounded Y-axis interval.
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Public Class ChartData
    ''' <summary>
    ''' Matches the cmbMode index: 0 makes one series per sample with assays along X, and 1 makes
    ''' one series per assay with samples along X.
    ''' </summary>
    Dim mode As Integer = 0

    Dim modelog As Integer = 1

    Dim scaleviewx As Integer = 5

    Dim scaleviewy As Integer = 5

    ''' <summary>
    ''' Horizontal scroll position, applied on every redraw; the handlers copy the chart's current
    ''' position here before redrawing.
    ''' </summary>
    Dim position As Integer = 1

    Dim columnwidth As Double = 150


    Private Sub ChartData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These assignments match the current mode and modelog values, so the change handlers they
        ' raise compare equal and skip drawing; the explicit initData call below draws once.
        cmbMode.SelectedIndex = mode
        cmbModeLog.SelectedIndex = 0
        updateAll(Form1)
        initData()
        Me.BringToFront()
    End Sub
    Public Sub initData()
        ' With no assay data, whatever chart is already shown is left untouched.
        If HashAssay.Count = 0 Then
            Exit Sub
        End If
        ' Series are cleared before the row-count check below, so an early exit there leaves an
        ' empty chart.
        Chart1.Series.Clear()
        Dim TABLE As New DataTable
        TABLE.Columns.Add("assay", GetType(String))
        TABLE.Columns.Add("sample", GetType(String))
        TABLE.Columns.Add("normq", GetType(Double))
        Dim samples As New ArrayList
        For Each assay As String In HashAssayPropierties.Keys
            Dim AP As AssayProperties = HashAssayPropierties(assay)
            Dim htsamples As Hashtable = HashAssay(assay)
            For Each sample As String In htsamples.Keys
                If Not samples.Contains(sample) Then
                    samples.Add(sample)
                End If
            Next

        Next
        ' Only assays whose properties mark them "Target" are plotted, and each such assay key is
        ' looked up in HashAssay.
        For Each assay As String In HashAssayPropierties.Keys

            Dim AP As AssayProperties = HashAssayPropierties(assay)
            If AP.type = "Target" Then

                Dim htsamples As Hashtable = HashAssay(assay)
                Dim hasvalue As Boolean = False
                For Each s As String In htsamples.Keys
                    If htsamples.Contains(s) Then
                        Dim value = CType(htsamples(s), ArrayList)
                        ' Each sample name maps to a list of Sample replicates; the first unknown,
                        ' not-omitted replicate with a finite value supplies the single row for
                        ' this assay/sample pair, and Exit For skips the rest.
                        For Each smpl As Sample In value
                            If smpl.Type = "Unknown" And smpl.Omit = False Then

                                Dim q As Double = smpl.NormalizedQuantity

                                ' modelog is the log combo index plus one: 1 linear, 2 log2, 3
                                ' log10. The log comes before the finite check, so a zero or
                                ' negative quantity is left out on a log scale.
                                If modelog = 2 Then
                                    q = Math.Log(q, 2)
                                End If
                                If modelog = 3 Then
                                    q = Math.Log10(q)
                                End If
                                If Not Double.IsInfinity(q) And Not Double.IsNaN(q) Then
                                    TABLE.Rows.Add(assay, s, q)
                                    hasvalue = True
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        TABLE.Rows.Add(assay, s, 0)
                    End If
                Next
            End If
        Next
        ' Fewer than two rows produce no chart.
        If TABLE.Rows.Count <= 1 Then
            Exit Sub
        End If

        ' For a DataTable, IListSource.GetList returns its DefaultView, so this Sort sets the
        ' order the cross table binds in; AlignDataPointsByAxisLabel inserts empty points so
        ' samples lacking some assays still share X positions.
        If mode = 0 Then
            TABLE.DefaultView.Sort = "assay ASC, sample ASC"
            Dim objListSource As IListSource = TABLE
            Dim objList As System.Collections.IList = objListSource.GetList()
            Chart1.DataBindCrossTable(objList, "sample", "assay", "normq", "")
            Chart1.AlignDataPointsByAxisLabel()
        End If
        ' Mode 1 swaps the roles: one series per assay, samples along X, and no label alignment.
        If mode = 1 Then
            TABLE.DefaultView.Sort = "sample ASC, assay ASC"
            Dim objListSource As IListSource = TABLE
            Dim objList As System.Collections.IList = objListSource.GetList()
            Chart1.DataBindCrossTable(objList, "assay", "sample", "normq", "")
        End If

        For Each s As Series In Chart1.Series
            s.ToolTip = s.Name
            s.IsValueShownAsLabel = False

            ' EmptyPointValue=Average sets the value drawn for the empty points added by the label
            ' alignment.
            s.CustomProperties = "DrawingStyle = Cylinder,EmptyPointValue=Average"
            If mode = 0 Then
                s.IsXValueIndexed = True
            Else
                s.IsXValueIndexed = False
            End If
        Next

        ' Positions are percentages of the chart; the 86% height leaves room for the legend placed
        ' underneath.
        With Chart1.ChartAreas(0)
            .Position.Auto = False
            .Position.Height = 86
            .Position.Width = 100
            .Position.X = 1
            .Position.Y = 1

            .AxisX.ScrollBar.Enabled = True
            .AxisX.ScaleView.SizeType = DateTimeIntervalType.Number
            .AxisX.ScaleView.Size = 100
            .AxisX.ScaleView.Position = position
            .AxisX.ScaleView.Zoomable = True
            .AxisX.Interval = 1
        End With
        ' The extremes are taken over the values as plotted, already log-transformed when a log
        ' scale is chosen.
        Dim maxtable As Double = TABLE.Compute("max(normq)", String.Empty)
        Dim mintable As Double = TABLE.Compute("min(normq)", String.Empty)

        Dim range As Double = maxtable - mintable
        Dim multiple As Double = 0.25
        ' Worked example: values from 0.3 to 7.9 give a range of 7.6 and a step of 0.5, so the
        ' axis runs from 0 to 8.0 in steps of 0.5.
        multiple = CalcStepSize(range, 20)
        With Chart1.ChartAreas(0).AxisY
            .Maximum = Double.NaN
            .Minimum = Double.NaN

            ' Non-negative data always starts the axis at 0; a negative minimum such as -1.3 with
            ' step 0.2 is floored to a step multiple, -1.4.
            If mintable < 0 Then
                .Minimum = Math.Floor(mintable / multiple) * multiple
            Else
                .Minimum = 0
            End If

            .Maximum = Math.Ceiling(maxtable / multiple) * multiple

            .LabelStyle.Format = "{0.00}"
            .Interval = multiple
        End With
        Chart1.ChartAreas(0).InnerPlotPosition = New System.Windows.Forms.DataVisualization.Charting.ElementPosition(5, 1, 90, 80)
        With Chart1.Legends(0)
            .Position.Auto = False
            .Position.X = 5
            ' The legend's top sits at the chart area's bottom edge, 1 + 86 = 87 percent.
            .Position.Y = Chart1.ChartAreas(0).Position.Y + Chart1.ChartAreas(0).Position.Height
            .Position.Width = 90
            .Position.Height = 20
        End With

        Chart1.Update()

    End Sub


    ''' <summary>
    ''' Recursive; an n of -1, 0 or 1 returns 1, and any n below -1 throws; the Double result
    ''' becomes infinity for large n rather than throwing.
    ''' </summary>
    Public Function Factorial(ByVal n As Integer) As Double
        If n < -1 Then Throw New ArgumentException
        If n <= 1 Then
            Return 1
        Else
            Return n * Factorial(n - 1)
        End If
    End Function

    Private Sub cmbMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMode.SelectedIndexChanged
        ' Only a real change redraws, so assigning the current value from code does not call
        ' initData.
        If mode <> sender.SelectedIndex Then
            mode = sender.SelectedIndex
            initData()
        End If
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If scaleviewx <> sender.SelectedIndex Then
            scaleviewx = sender.selectedItem
            position = 1
            initData()
        End If
    End Sub
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        scaleviewx = sender.Value
        ' Reading the current view position before initData keeps the horizontal scroll where the
        ' user left it.
        position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        initData()
    End Sub

    Private Sub trkScaleViewY_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)
        scaleviewy = sender.Value
        ' If the view position cannot be read, the redraw falls back to position 1.
        Try
            position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        Catch ex As Exception
            position = 1
        End Try

        initData()
    End Sub
    Private Sub TrackBar1_Scroll_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        columnwidth = Double.Parse(sender.Value)
        Try
            position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        Catch ex As Exception
            position = 1
        End Try

        initData()
    End Sub

    Private Sub cmbModeLog_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbModeLog.SelectedIndexChanged
        ' modelog stores the index plus one, so index 0 maps to linear (1).
        If modelog <> sender.SelectedIndex + 1 Then
            modelog = sender.SelectedIndex + 1

            Try
                position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
            Catch ex As Exception
                position = 1
            End Try

            initData()
        End If
    End Sub
    ''' <summary>
    ''' The parameters are Single, so a Double range from the caller is narrowed and the step is
    ''' returned as Single.
    ''' </summary>
    Shared Function CalcStepSize(ByVal range As Single, ByVal targetSteps As Single) As Single
        ' Given an axis range (maximum minus minimum) and a the
        ' maximum number of steps, calculate a round number for the
        ' step size
        ' A zero range, where every value is equal, gets a step of 1.
        If range = 0 Then Return 1
        ' Worked example: a range of 7.6 over 20 steps gives 0.38; mag is -1 and magPow is 0.1,
        ' and the MSD rounds 3.8 + 0.5 down to 4, which is promoted to 5, returning 0.5.
        Dim tempStep = range / targetSteps

        ' Get the magnitude of the step size
        Dim mag As Single = CSng(Math.Floor(Math.Log10(tempStep)))
        Dim magPow = CSng(Math.Pow(10, mag))

        ' Calculate most significant digit of the new step size
        Dim magMsd As Single = CInt(Math.Truncate(tempStep / magPow + 0.5))
        ' Promote the MSD to either 1, 2, 5 or 10
        If magMsd > 5.0 Then
            magMsd = 10.0F
        ElseIf magMsd > 2.0 Then
            magMsd = 5.0F
        ElseIf magMsd > 1.0 Then
            magMsd = 2.0F
        End If

        Return magMsd * magPow

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        filem.ControlBmpToFile(Chart1)
    End Sub
End Class
