' Charts one value per group and target assay, taken from the shared HashAssay and
' HashAssayPropierties tables. initData does all the work: it collects group names, reduces each
' group and assay to a value with getMedia, can take a log of it, binds the rows to Chart1 as a
' cross table, and then sets the scroll view, Y axis and legend. The fields hold the user's
' choices between rebuilds. Each handler changes one field, keeps the current scroll position
' where it can, and calls initData again, which rebuilds the chart from scratch each time.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class ChartGroup
    ''' <summary>
    ''' 0 puts assays on the X axis with one series per group; 1 puts groups on the X axis with one
    ''' series per assay.
    ''' </summary>
    Dim mode As Integer = 0
    Dim modelog As Integer = 1
    Dim scaleviewx As Integer = 5
    Dim scaleviewy As Integer = 5
    Dim position As Integer = 1
    Dim columnwidth As Double = 150

#Region "Form Actions"

    Private Sub ChartGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The change handlers find these values already equal to the fields and exit, so Load
        ' builds the chart only once, through the initData call below.
        cmbMode.SelectedIndex = mode
        cmbModeLog.SelectedIndex = 0
        updateAll(Form1)
        initData()
        Me.BringToFront()
    End Sub
#End Region

    Sub initData()

        If HashAssay.Count = 0 Then
            Exit Sub
        End If

        ' Series are cleared before the group check, so when there are no groups or no rows the
        ' chart is left empty.
        Chart1.Series.Clear()
        Dim data As New System.Data.DataTable

        data.Columns.Add("assay", GetType(String))
        data.Columns.Add("sample", GetType(String))
        data.Columns.Add("normq", GetType(Double))
        data.Columns.Add("group", GetType(String))


        'exit if not groups specified

        Dim groups As New ArrayList
        ' HashAssay maps assay to a Hashtable of sample name to an ArrayList of Sample replicates.
        For Each assay As String In HashAssay.Keys
            Dim hsample As Hashtable = HashAssay(assay)
            Dim tassay As AssayProperties = HashAssayPropierties(assay)
            If tassay.type = "Target" Then
                For Each sample As String In hsample.Keys
                    Dim s As ArrayList = hsample(sample)
                    For Each smp As Sample In s
                        If smp.Type = "Unknown" And smp.Omit = False Then
                            If Not groups.Contains(smp.group) And (Not smp.group = "") Then
                                groups.Add(smp.group)
                            End If
                        End If
                    Next
                Next
            End If
        Next

        If groups.Count = 0 Then
            MsgBox("Not groups specified!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        For Each group As String In groups
            For Each assay As String In HashAssay.Keys
                Dim media As New ArrayList
                Dim hsample As Hashtable = HashAssay(assay)
                Dim tassay As AssayProperties = HashAssayPropierties(assay)
                If tassay.type = "Target" Then
                    For Each sample As String In hsample.Keys
                        Dim s As ArrayList = hsample(sample)
                        For Each smp As Sample In s
                            ' Exit For leaves only the replicate loop, so each sample name adds at
                            ' most one value: its first non-omitted Unknown replicate in this
                            ' group with a finite quantity.
                            If smp.Type = "Unknown" And smp.Omit = False And smp.group = group And (Not Double.IsInfinity(smp.NormalizedQuantity) And Not Double.IsNaN(smp.NormalizedQuantity)) Then
                                media.Add(smp.NormalizedQuantity)
                                Exit For
                            End If
                        Next
                    Next
                    Dim dmedia As Double = getMedia(media)
                    ' modelog is the scale box index plus one: 1 Linear, 2 Log2, 3 Log10. The log
                    ' comes before the check, so a mean of zero or below is left out on a log scale,
                    ' and a group with no value in this assay (getMedia's -1) on any scale.
                    If modelog = 2 Then
                        dmedia = Math.Log(dmedia, 2)
                    End If
                    If modelog = 3 Then
                        dmedia = Math.Log10(dmedia)
                    End If
                    If media.Count > 0 And Not Double.IsInfinity(dmedia) And Not Double.IsNaN(dmedia) Then

                        ' The sample column is always empty, so there is one row per group and
                        ' assay.
                        data.Rows.Add(assay, "", dmedia, group)
                    End If
                End If
            Next
        Next

        If data.Rows.Count = 0 Then
            Exit Sub
        End If


        If mode = 0 Then
            'assays in the x axis and split by groups
            data.DefaultView.Sort = "assay ASC, sample ASC"
            ' A DataTable's IListSource list is its DefaultView, so the sort set just above
            ' applies to the binding.
            Dim listx As IList = CType(data, ComponentModel.IListSource).GetList()
            ' Makes one series per distinct group, with assay as X and normq as Y. A group may
            ' lack some assays, so AlignDataPointsByAxisLabel adds empty points to keep the labels
            ' lined up across series.
            Chart1.DataBindCrossTable(listx, "group", "assay", "normq", "")
            Chart1.AlignDataPointsByAxisLabel()
        End If

        If mode = 1 Then
            'groups in the x axis and split by assays
            data.DefaultView.Sort = "sample ASC, assay ASC"
            Dim listx As IList = CType(data, ComponentModel.IListSource).GetList()
            Chart1.DataBindCrossTable(listx, "assay", "group", "normq", "")

        End If


        For Each ts As DataVisualization.Charting.Series In Chart1.Series
            ts.ToolTip = ts.Name
            ts.IsValueShownAsLabel = False
            ts.CustomProperties = "DrawingStyle = Cylinder"
            If mode = 0 Then
                ' Indexed X places the string categories at positions 1, 2, 3 and so on, which the
                ' ScaleView size and position below count in.
                ts.IsXValueIndexed = True 'convert x axis in a categorial
            Else
                ts.IsXValueIndexed = False
            End If
        Next

        ' These values are percentages of the chart. The plot area takes the top 86 and the legend
        ' starts just below it, at 87.
        Chart1.ChartAreas(0).Position.Auto = False
        Chart1.ChartAreas(0).Position.Height = 86
        Chart1.ChartAreas(0).Position.Width = 100
        Chart1.ChartAreas(0).Position.X = 1
        Chart1.ChartAreas(0).Position.Y = 1


        Chart1.ChartAreas(0).AxisX.ScrollBar.Enabled = True
        Chart1.ChartAreas(0).AxisX.ScaleView.SizeType = DateTimeIntervalType.Number
        Chart1.ChartAreas(0).AxisX.ScaleView.Size = 100
        ' Restores the scroll position that the handlers read before rebuilding, so the view does
        ' not jump back to the start.
        Chart1.ChartAreas(0).AxisX.ScaleView.Position = position
        Chart1.ChartAreas(0).AxisX.ScaleView.Zoomable = True
        Chart1.ChartAreas(0).AxisX.Interval = 1


        Dim min As Double = data.Compute("min(normq)", String.Empty)
        Dim max As Double = data.Compute("max(normq)", String.Empty)
        Dim range As Double = max - min
        Dim stepvalue As Double = 0.25
        ' The Double range is narrowed to Single for CalcStepSize. Example: min 0.3 and max 4.7
        ' give a step of 0.2, so Minimum is 0 and Maximum is Ceiling(23.5)*0.2 = 4.8.
        stepvalue = CalcStepSize(range, 20)

        With Chart1.ChartAreas(0).AxisY
            .Maximum = Double.NaN
            .Minimum = Double.NaN
            If min < 0 Then
                ' Rounds down to a whole step. Example: a log value of -1.3 with a step of 0.2
                ' gives Floor(-6.5)*0.2 = -1.4.
                .Minimum = Math.Floor(min / stepvalue) * stepvalue
            Else
                .Minimum = 0
            End If
            .Maximum = Math.Ceiling(max / stepvalue) * stepvalue
            .LabelStyle.Format = "{0.00}"
            .Interval = stepvalue

        End With

        Chart1.ChartAreas(0).InnerPlotPosition = New DataVisualization.Charting.ElementPosition(5, 1, 90, 80)

        Chart1.Legends(0).Position.Auto = False
        Chart1.Legends(0).Position.X = 5
        Chart1.Legends(0).Position.Y = Chart1.ChartAreas(0).Position.Y + Chart1.ChartAreas(0).Position.Height
        Chart1.Legends(0).Position.Width = 90
        Chart1.Legends(0).Position.Height = 20
        Chart1.Update()

    End Sub

    ''' <summary>
    ''' Values of n from -1 to 1 return 1, and lower values throw. Otherwise it recurses down, so
    ''' Factorial(5) = 5*4*3*2*1 = 120. A Double result lets large n grow past the Integer range.
    ''' </summary>
    Function Factorial(ByVal n As Integer) As Double
        ' Validar el argumento: no puede ser un número negativo 
        If n < -1 Then
            Throw New ArgumentException()
        End If
        If n <= 1 Then
            Return 1
        End If
        Return n * Factorial(n - 1)
    End Function

    Private Sub cmbMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbMode.SelectedIndexChanged
        ' sender is late-bound. The guard skips a rebuild when the index is already the current
        ' one.
        If mode = sender.SelectedIndex Then Exit Sub
        mode = sender.SelectedIndex
        initData()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        If scaleviewx = sender.SelectedIndex Then Exit Sub
        scaleviewx = sender.selectedItem
        ' Starts the rebuilt view at the first X position again.
        position = 1
        initData()
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As System.EventArgs)
        scaleviewx = sender.Value
        ' ScaleView.Position is a Double that is rounded into the Integer field.
        position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        initData()
    End Sub

    Private Sub trkScaleViewY_Scroll(sender As Object, e As System.EventArgs)
        scaleviewy = sender.Value
        Try
            ' An unset scroll position reads as NaN, and converting NaN to Integer throws an
            ' OverflowException, so position falls back to 1.
            position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        Catch
            position = 1
        End Try

        initData()
    End Sub

    Private Sub TrackBar1_Scroll_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        columnwidth = Double.Parse(sender.Value)
        Try
            position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        Catch
            position = 1
        End Try
        initData()
    End Sub

    Private Sub cmbModeLog_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbModeLog.SelectedIndexChanged
        ' The box index is shifted by one to match modelog's 1 to 3 coding.
        If modelog = sender.SelectedIndex + 1 Then Exit Sub
        modelog = sender.SelectedIndex + 1
        Try
            position = Chart1.ChartAreas(0).AxisX.ScaleView.Position
        Catch
            position = 1
        End Try
        initData()
    End Sub


    Shared Function CalcStepSize _
       (ByVal range As Single, ByVal targetSteps As Single) As Single
        ' A zero range, where every value is equal, gets a step of 1.
        If range = 0 Then Return 1
        ' Calculate an initial guess at step size
        Dim tempStep As Single = range / targetSteps

        ' Get the magnitude of the step size
        Dim mag As Single = _
           CType(Math.Floor(Math.Log10(tempStep)), Single)
        Dim magPow As Single = CType(Math.Pow(10, mag), Single)

        Dim magMsd As Single
        If Not Double.IsInfinity(magPow) Then
            ' Calculate most significant digit of the new step size
            magMsd = CType(CInt(Math.Truncate(tempStep / magPow + 0.5)), Single)
        End If
        ' Leading digits of 6 to 9 become 10, 3 to 5 become 5, 2 stays 2 and 1 stays 1. The step
        ' is then that digit times magPow, so 2 * 0.1 = 0.2.
        If magMsd > 5.0 Then


            ' promote the MSD to either 1, 2, or 5
            magMsd = 10.0F
        ElseIf magMsd > 2.0 Then
            magMsd = 5.0F
        ElseIf magMsd > 1.0 Then
            magMsd = 2.0F
        End If

        Return magMsd * magPow
    End Function

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        ' Passes the chart as the last initData call left it.
        filem.ControlBmpToFile(Chart1)
    End Sub
End Class
