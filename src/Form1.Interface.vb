' Keeps the sample grid, axis combo boxes and chart of Form1 in step with HashAssay. HashAssay
' maps an assay key to a Hashtable, which maps a sample key to an ArrayList of Sample replicas.
' Edits to type or quantity go into those Sample objects first (MagicCell), and then the matching
' tbSample rows are rewritten from them, matched by the hidden Id column. Button1 and CheckBox1
' recompute and then redraw. initInterface empties every shared collection and control, so nothing
' from a previous data set is left behind.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports System.Globalization
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Culture is set first so that numbers formatted later follow the chosen decimal separator.
    ''' Checking CheckBox1 raises CheckedChanged if it was unchecked, which sets estadoLineRegresion
    ''' and redraws the chart.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        updateCulture()
        tbSample.Columns(posColumnaId).Visible = False
        CheckBox1.Checked = True
        Me.Text = My.Application.Info.ProductName

        Dim groupColumn As DataGridViewComboBoxColumn = tbSample.Columns(posColumnaGroup)
        ' The blank entry lets a group cell be left empty, because a combo cell's value must be
        ' one of its Items.
        listgroupstr.Add("")

        groupColumn.Items.AddRange(listgroupstr.ToArray())
        groupColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
    End Sub

    ''' <summary>
    ''' The setting is matched by substring: "Other" selects es-ES (decimal comma), "English"
    ''' selects en-US (decimal point), and any other value leaves the culture unchanged. Only the
    ''' current thread is affected. Example: CStr(1.5) gives "1,5" under es-ES and "1.5" under
    ''' en-US.
    ''' </summary>
    Public Sub updateCulture()
        Dim delimeterdecimal As String = My.Settings.general_delimeter

        If delimeterdecimal.Contains("Other") Then
            System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        ElseIf delimeterdecimal.Contains("English") Then
            System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        End If
    End Sub


    ''' <summary>
    ''' Both axis boxes get the same assay keys, in Hashtable enumeration order, which is not
    ''' sorted. Returns 0 in every case.
    ''' </summary>
    Public Function loadBoxAssay()
        cboxy1.Items.Clear()
        cboxy2.Items.Clear()

        For Each obj In HashAssay.Keys
            cboxy1.Items.Add(obj)
            cboxy2.Items.Add(obj)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Quantity can be edited only on Standard rows; other types, including blank, make it
    ''' read-only. A row whose Ct reads "Undetermined" keeps whatever ReadOnly state it already had.
    ''' </summary>
    Public Sub setEditableCellQuantity(ByVal indexrow)
        Dim type As String = tbSample.Rows(indexrow).Cells(posColumnaType).Value
        Dim control As String = tbSample.Rows(indexrow).Cells(posColumnaCt).Value
        If (control.CompareTo("Undetermined") = 0) Then
            Return
        End If
        Select Case type
            Case "Standard"
                tbSample.Rows(indexrow).Cells(posColumnaQuantity).ReadOnly = False
            Case Else
                tbSample.Rows(indexrow).Cells(posColumnaQuantity).ReadOnly = True
        End Select
    End Sub

    ''' <summary>
    ''' Every grid row whose hidden Id equals the sample's Id is rewritten; indiceRow runs alongside
    ''' the For Each so the row can be indexed.
    ''' </summary>
    Private Sub updateUICell(ByVal sampleItem As Sample)
        Dim indiceRow As Integer = 0
        Dim type1 As String = sampleItem.Type
        For Each dtgCombo As DataGridViewRow In tbSample.Rows
            If tbSample.Rows(indiceRow).Cells(posColumnaId).Value = sampleItem.Id Then
                ' A quantity of 0 is shown as an empty cell rather than "0".
                If sampleItem.Quantity = 0.0 Then
                    tbSample.Rows(indiceRow).Cells(posColumnaQuantity).Value = ""
                Else
                    tbSample.Rows(indiceRow).Cells(posColumnaQuantity).Value = CStr(sampleItem.Quantity)
                End If

                Dim combo As DataGridViewComboBoxCell = tbSample.Rows(indiceRow).Cells(posColumnaType)
                ' getIndexType must return a valid position in this cell's Items, otherwise the
                ' index is out of range.
                tbSample.Rows(indiceRow).Cells(posColumnaType).Value = combo.Items(getIndexType(type1))

                setEditableCellQuantity(indiceRow)
            End If
            indiceRow = indiceRow + 1
        Next
    End Sub
    ''' <summary>
    ''' Reads the assay of the current row of tbData, so it needs one there whenever tbSample has
    ''' rows.
    ''' </summary>
    Private Sub updateUIAverageQuantity()
        Dim indiceRow As Integer = 0
        If tbSample.Rows.Count > 0 Then
            Dim textoAssay As Object = tbData.CurrentRow.Cells(posColumnaAssayName).Value
            Dim hashSamples As Hashtable = HashAssay.Item(textoAssay)
            ' For each grid row, every replica of the current assay is searched for one with the
            ' row's Id. The first match fills the cells and jumps to nextRow, leaving both inner
            ' loops. A row with no match keeps its old values.
            For Each drg As DataGridViewRow In tbSample.Rows
                Dim textoSample As Object = tbSample.Rows(indiceRow).Cells(posColumnaId).Value

                For Each keysample As String In hashSamples.Keys
                    Dim lstReplicas As Object = hashSamples.Item(keysample)

                    For Each replica As Sample In lstReplicas
                        ' Replicas with Ct equal to 999 are never matched here.
                        If replica.Ct = 999 Then

                        Else
                            If replica.Id = textoSample Then
                                ' Zero, infinity and NaN all show as blank. Quantity is written as
                                ' text in the current culture, while the other values below are
                                ' stored as Double.
                                If replica.Quantity = 0.0 Or Double.IsInfinity(replica.Quantity) Or Double.IsNaN(replica.Quantity) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantity).Value = ""
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantity).Value = CStr(replica.Quantity)
                                End If

                                If replica.AverageQuantity = 0.0 Or Double.IsInfinity(replica.AverageQuantity) Or Double.IsNaN(replica.AverageQuantity) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantityAverage).Value = ""
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantityAverage).Value = replica.AverageQuantity
                                End If

                                ' Here -1 rather than 0 marks a missing value, so a standard
                                ' deviation of exactly 0 is still displayed.
                                If replica.QuantityStddev = -1.0 Or Double.IsInfinity(replica.QuantityStddev) Or Double.IsNaN(replica.QuantityStddev) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantityStandardDeviation).Value = ""
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaQuantityStandardDeviation).Value = replica.QuantityStddev
                                End If

                                If replica.AritmeticalAverageCtSelectedControl <> 0.0 And Not Double.IsInfinity(replica.AritmeticalAverageCtSelectedControl) And Not Double.IsNaN(replica.AritmeticalAverageCtSelectedControl) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaAritmeticalAverageCtSelectedControl).Value = replica.AritmeticalAverageCtSelectedControl
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaAritmeticalAverageCtSelectedControl).Value = ""
                                End If

                                If replica.NormalizedQuantity <> 0.0 And Not Double.IsInfinity(replica.NormalizedQuantity) And Not Double.IsNaN(replica.NormalizedQuantity) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaNormalizedQuantity).Value = replica.NormalizedQuantity
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaNormalizedQuantity).Value = ""
                                End If

                                If replica.NormalizedQuantityStddev <> 0.0 And Not Double.IsInfinity(replica.NormalizedQuantityStddev) And Not Double.IsNaN(replica.NormalizedQuantityStddev) Then
                                    tbSample.Rows(indiceRow).Cells(posColumnaNormalizedQuantityStandardDeviation).Value = replica.NormalizedQuantityStddev
                                Else
                                    tbSample.Rows(indiceRow).Cells(posColumnaNormalizedQuantityStandardDeviation).Value = ""
                                End If

                                GoTo nextRow
                            End If
                        End If
                    Next

                Next

nextRow:
                indiceRow = indiceRow + 1
            Next


        End If
    End Sub

    ''' <summary>
    ''' Only rows whose sample name equals sampleName are changed. Non-omitted Standard, Unknown and
    ''' blank-type rows get the average computed by getAverage for that type. Any other row, such as
    ''' an omitted one or NTC, gets its own Ct copied as its average.
    ''' </summary>
    Private Sub updateUIAverage(ByVal sampleName As Object)
        Dim indiceRow As Integer = 0
        If tbSample.Rows.Count > 0 Then
            For Each dtrsample As DataGridViewRow In tbSample.Rows
                If tbSample.Rows(indiceRow).Cells(posColumnaSampleName).Value = sampleName Then
                    If tbSample.Rows(indiceRow).Cells(posColumnaOmit).Value = False And tbSample.Rows(indiceRow).Cells(posColumnaType).Value = "Standard" Then
                        ' The assay is taken from the first selected cell of tbData, so a cell
                        ' there must be selected.
                        Dim avg As Double = getAverage(tbData.SelectedCells(0).Value, sampleName, "Standard")
                        tbSample.Rows(indiceRow).Cells(posColumnaAverage).Value = CStr(avg)
                    ElseIf tbSample.Rows(indiceRow).Cells(posColumnaOmit).Value = False And tbSample.Rows(indiceRow).Cells(posColumnaType).Value = "Unknown" Then
                        Dim avg As Double = getAverage(tbData.SelectedCells(0).Value, sampleName, "Unknown")
                        tbSample.Rows(indiceRow).Cells(posColumnaAverage).Value = CStr(avg)
                    ElseIf tbSample.Rows(indiceRow).Cells(posColumnaOmit).Value = False And tbSample.Rows(indiceRow).Cells(posColumnaType).Value = "" Then
                        Dim avg As Double = getAverage(tbData.SelectedCells(0).Value, sampleName, "")
                        ' Unlike the two branches above, this stores the Double itself, not its
                        ' text.
                        tbSample.Rows(indiceRow).Cells(posColumnaAverage).Value = avg
                    Else
                        tbSample.Rows(indiceRow).Cells(posColumnaAverage).Value = tbSample.Rows(indiceRow).Cells(posColumnaCt).Value
                    End If
                End If

                indiceRow = indiceRow + 1
            Next
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Recalculation comes before the redraw so the chart shows the new values.
        updateAll(Me)
        updateChart(Nothing)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            estadoLineRegresion = True
        Else
            estadoLineRegresion = False
        End If
        ' Redraws at once so the regression line appears or disappears without a recalculation.
        updateChart(Nothing)

    End Sub

    ''' <summary>
    ''' Resets the form to its empty state. The regression coefficients are zeroed and the three
    ''' named series and titles 0 and 1 must exist on Chart1. Returns True in every case.
    ''' </summary>
    Public Function initInterface()
        tbSample.Rows.Clear()
        tbData.Rows.Clear()
        HashAssay.Clear()
        HashAssayPropierties.Clear()
        rLineQ = 0.0
        rLineX = 0.0

        txtChart.Text = ""
        txtCharteficiencia.Text = ""
        txtChartR2.Text = ""
        ' Selection is cleared before the items are removed.
        cboxy1.SelectedIndex = -1
        cboxy2.SelectedIndex = -1
        cboxy1.Items.Clear()
        cboxy2.Items.Clear()
        Chart1.Series("Standard").Points.Clear()
        Chart1.Series("Linear regression").Points.Clear()
        Chart1.Series("Unknown").Points.Clear()
        Chart1.Titles(0).Text = ""
        Chart1.Titles(1).Text = ""

        Me.Text = My.Application.Info.ProductName
        Return True
    End Function

    ''' <summary>
    ''' The new type goes to every replica of keysample in every assay, not only one. Example:
    ''' sample "S1" with three replicas in each of two assays gives six Sample updates and six
    ''' updateUICell scans of the grid.
    ''' </summary>
    Private Sub MagicCell(ByVal keyassay2 As String, ByVal keysample As String, ByVal type As String, ByVal quantity As Double)


        For Each keyassay As String In HashAssay.Keys
            Dim hashContr As Hashtable = HashAssay(keyassay)
            If hashContr.ContainsKey(keysample) Then
                Dim lstmuestras As ArrayList = hashContr(keysample)
                For Each sampleItem As Sample In lstmuestras
                    sampleItem.Type = type
                    ' Tested after the assignment, so this follows the new type. Standard takes
                    ' the entered quantity and has AverageQuantity reset to 0.
                    If sampleItem.Type = "Standard" Then
                        sampleItem.Quantity = quantity
                        sampleItem.AverageQuantity = 0
                    End If
                    ' NTC and blank types lose any quantity, and their average becomes their own
                    ' Ct. Unknown changes only its type and keeps its quantity.
                    If sampleItem.Type = "NTC" Or sampleItem.Type = "" Then
                        sampleItem.Quantity = 0.0
                        sampleItem.AverageQuantity = 0
                        sampleItem.Average = sampleItem.Ct
                    End If
                    ' Each replica refreshes its own grid row and re-applies the Quantity
                    ' read-only rule.
                    updateUICell(sampleItem)

                Next
            End If
        Next

    End Sub

End Class
