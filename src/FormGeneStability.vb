' Shows, for each gene marked as a selected control, a stability value in a one-row grid and a
' line chart of its Ct values per sample. Control genes come from the shared HashAssayPropierties
' table, and their replicates come from HashAssay, keyed by gene and then by sample name. For each
' gene, every other control gene is paired with it sample by sample, both Ct lists are turned into
' relative quantities, and the spread of their log2 ratios is taken. Those spreads are then
' combined by getMedia. All the work starts when the form is first shown.
Imports System.Windows.Forms.DataVisualization.Charting
Public Class FormGeneStability
    ''' <summary>
    ''' Holds the keys of the selected control genes in table order; init fills it and
    ''' getControlGeneStabilityMeasure reads it, so init must run first.
    ''' </summary>
    Private valoresControl As New ArrayList
    Private valoresSamples As New ArrayList
    Private Sub init()
        Dim error0 As Boolean = False
        If HashAssay.Count = 0 Then
            MsgBox("No data", MsgBoxStyle.Exclamation)
            ' The form closes once Shown has finished; Return keeps the rest of init from running.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Return
        End If
        valoresControl.Clear()
        tbData.Rows.Clear()
        tbData.Columns.Clear()
        chartData.Series.Clear()
        For Each key As String In HashAssayPropierties.Keys
            Dim ap As AssayProperties = HashAssayPropierties(key)
            If ap.type = "Selected Control" Then
                tbData.Columns.Add(key, key)
                valoresControl.Add(key)
            End If
        Next
        ' With fewer than two controls there is no pair to compare, so the grid keeps only its
        ' column headers and no chart is drawn.
        If valoresControl.Count < 2 Then Return
        Dim firstControlSamples As Hashtable = HashAssay(valoresControl(0))
        For Each key1 As String In firstControlSamples.Keys
            Dim replicates As ArrayList = firstControlSamples(key1)
            For Each sample As Sample In replicates
                If sample.Omit = False Then
                    valoresSamples.Add(key1)
                End If

            Next
        Next
        ' A single data row holds every gene's value and is read back below as Rows(0); the
        ' new-row placeholder is skipped when the header is labelled.
        tbData.Rows.Add()
        For Each row As DataGridViewRow In tbData.Rows
            If row.IsNewRow Then
            Else
                row.HeaderCell.Value = "M-value"
            End If

        Next
        tbData.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)

        For Each key1 As String In valoresControl
            Dim val As Double = getControlGeneStabilityMeasure(key1)
            If val = 0 Then error0 = True
            tbData.Rows(0).Cells(key1).Value = val
        Next

        If error0 Then MsgBox("Error: number of samples is different.")
        For Each key1 As String In valoresControl
            Dim sampleNames As New ArrayList
            Dim cts As New ArrayList
            Dim samplesByKey As Hashtable = HashAssay(key1)
            For Each key2 As String In samplesByKey.Keys
                Dim replicates As ArrayList = samplesByKey(key2)
                For Each sample As Sample In replicates
                    ' Uses the same filter as the stability value, non-omitted replicates of type
                    ' "Unknown". Each replicate is its own point, so a sample name can repeat on
                    ' the x axis.
                    If sample.Type = "Unknown" And sample.Omit = False Then
                        sampleNames.Add(key2)
                        cts.Add(sample.Ct)
                    End If
                Next
            Next
            addChart(key1, sampleNames, cts)
        Next
        
    End Sub
    Private Function getControlGeneStabilityMeasure(ByVal keycontrol) As Object
        Dim avg As Double = 0
        Dim controlSamples As Hashtable = HashAssay(keycontrol)
        Dim listavar2 As New ArrayList ' listado de las diferencias
        ' Each other control gene adds one spread to listavar2; the gene is never compared with
        ' itself.
        For Each key As String In valoresControl
            If key <> keycontrol Then
                Dim lcontrol As New ArrayList
                Dim listavalCT As New ArrayList
                Dim listavalCT2 As New ArrayList
                ' Samples are paired by name across the two genes. Both lists are filled in the
                ' same key order, and a sample with a different count of kept values in the two
                ' genes returns 0, so index i refers to the same sample in each.
                For Each key1 As String In HashAssay(key).keys
                    ' This is the count gap before the sample's values are added. If the gap
                    ' changes afterwards, the two genes kept different numbers of replicates for
                    ' that sample. Samples are taken from the other gene's keys, so a sample
                    ' missing from controlSamples adds nothing on that side.
                    Dim difference As Integer = listavalCT.Count - listavalCT2.Count

                    Dim listasample1 As ArrayList = controlSamples(key1)
                    Dim listasample2 As ArrayList = HashAssay(key).item(key1)
                    If Not IsNothing(listasample1) Then
                        For Each sample1 As Sample In listasample1
                            If sample1.Omit = False And sample1.Type = "Unknown" Then
                                listavalCT.Add(sample1.Ct)
                            End If
                        Next
                    End If
                    If Not IsNothing(listasample2) Then
                        For Each sample1 As Sample In listasample2
                            If sample1.Omit = False And sample1.Type = "Unknown" Then
                                listavalCT2.Add(sample1.Ct)
                            End If
                        Next
                    End If
                    If listavalCT.Count - listavalCT2.Count <> difference Then Return 0


                Next
                listavalCT2 = getControlGeneStabilityMeasureNormArrayList(listavalCT2)
                listavalCT = getControlGeneStabilityMeasureNormArrayList(listavalCT)

                ' A count mismatch returns 0, here or per sample above, and init reads a 0 M-value
                ' as the "different number of samples" error.
                If listavalCT2.Count <> listavalCT.Count Then
                    Return 0
                End If

                ' For example, normalized lists A = 1, 0.5 and B = 1, 0.25 give ratios 1 and 2,
                ' log2 values 0 and 1, and getStddev of {0, 1} becomes this pair's entry. Zero
                ' entries are skipped.
                For i As Integer = 0 To listavalCT.Count - 1
                    If listavalCT(i) <> 0 And listavalCT2(i) <> 0 Then
                        Dim ratio As Object = listavalCT(i) / listavalCT2(i)
                        ratio = Math.Log(ratio, 2)
                        lcontrol.Add(ratio)
                    End If

                Next
                listavar2.Add(getStddev(lcontrol))
            End If
        Next
        For Each val As Double In listavar2
            avg += val
        Next

        ' The per-pair spreads in listavar2 are combined by getMedia into the gene's single value.
        avg = getMedia(listavar2)
        Return avg
    End Function
    Public Function getControlGeneStabilityMeasureNormArrayList(ByVal lista As ArrayList)
        ' calcula los numeros normalizados de una lista
        Dim normalizedList As New ArrayList
        ' Starts high so that the first value replaces it; an empty list gives an empty result.
        Dim min As Double = 999999999
        For Each val As Double In lista
            If val < min Then min = val
        Next
        For Each val As Double In lista
            ' Each value becomes 2^(min - val), so the lowest Ct maps to 1: Cts 20 and 22 give 1
            ' and 0.25. Zero values are dropped, and if the smallest value is zero the result is
            ' empty. Either case can leave the two lists with different lengths, which the
            ' caller's count check catches.
            If val <> 0 And min <> 0 Then
                Dim value As Double = min - val
                value = Math.Pow(2, value)
                normalizedList.Add(value)
            End If
        Next

        Return normalizedList
    End Function
    Private Sub addChart(ByVal keycontrol As String, ByVal valx As ArrayList, ByVal valy As ArrayList)

        ' Series are named after the gene key; init clears them first, so each key is added once
        ' per run.
        chartData.Series.Add(keycontrol)

        With chartData
            .Series(keycontrol).ChartType = DataVisualization.Charting.SeriesChartType.Line
        End With
        chartData.Series(keycontrol).Points.DataBindXY(valx, valy)
    End Sub

    ''' <summary>
    ''' Runs once, after the form is first displayed, when the grid and chart exist and the form has
    ''' a handle for BeginInvoke to post its Close to.
    ''' </summary>
    Private Sub FormGeneStability_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        init()
    End Sub
End Class
