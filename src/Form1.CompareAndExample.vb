' Compares two assays picked in cboxy1 and cboxy2 gene by gene, and loads the embedded example
' data set into the shared HashAssay store; a few menu and grid handlers sit alongside. HashAssay
' maps an assay name to a Hashtable from gene (sample) name to an ArrayList of Sample objects. The
' loader fills it together with HashAssayPropierties and the tbData grid, and the comparison
' routines read it back. Both comparisons take the first non-omitted Standard sample on each side,
' store the difference of their averages as one synthetic Sample per gene, and pass that table to
' updateChart. The loader ends by refreshing assay properties, sorting the grid, reloading the
' assay list and creating the FileManager used by the text export.
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "----------------------------------------------------------PROPIEDAD_ES_ACCESO_DATOS------------------------------------------------------------------"

#End Region

#Region "--------------------------------------------------------------------COMPARACION_GENES------------------------------------------------------------------"
    ''' <summary>
    ''' Pairs genes by Standard quantity, not by name. Each gene of the larger assay is matched with
    ''' the first gene of the other assay whose non-omitted Standard sample has the same Quantity.
    ''' The ∆Ct between their first Standard samples is charted, and the chart is relabelled for
    ''' this mode. Nothing happens unless both combo boxes have a non-empty selection.
    ''' </summary>
    Private Sub ComparationGeneByQuantity()
        Dim posActually As Integer
        If (Not cboxy1.SelectedItem = "" And Not cboxy2.SelectedItem = "") Then
            Dim table As New Hashtable
            Dim hashAssay1 As New Hashtable
            Dim hashAssay2 As New Hashtable
            'Asignacion de da propiedad
            updateCurrentAssayValues(cboxy1.SelectedItem)
            updateCurrentAssayValues(cboxy2.SelectedItem)
            'asignacion del ensayo (Que es un assay con todas las muestras)
            hashAssay1 = HashAssay(cboxy1.SelectedItem)
            hashAssay2 = HashAssay(cboxy2.SelectedItem)
            ' Swaps the tables so the outer loop walks the assay with more genes; with equal
            ' counts the first selection stays outer. The sign of ∆Ct therefore follows which
            ' assay is larger, not which box it was picked in.
            If hashAssay1.Count < hashAssay2.Count Then
                Dim hashaux As Hashtable
                hashaux = hashAssay1
                hashAssay1 = hashAssay2
                hashAssay2 = hashaux
            End If
            For Each genId As Object In hashAssay1.Keys
                Dim quantity As Double
                Dim ArrayList1 As ArrayList
                Dim ArrayList2 As ArrayList
                ArrayList1 = hashAssay1.Item(genId)
                ArrayList2 = New ArrayList
                ' The gene's reference quantity is taken from its first non-omitted Standard
                ' sample.
                For Each samp As Sample In ArrayList1
                    If Not samp.Omit = True And samp.Type = "Standard" Then
                        quantity = samp.Quantity
                        Exit For
                    End If
                Next
                Dim found As Boolean = False
                ' Scans the other assay's genes in table order. On a hit, ArrayList2 is left
                ' pointing at the matching gene's list, which the second sample search below
                ' relies on. Example: a gene whose Standard has Quantity 100 pairs with the first
                ' gene in the other assay that also has a Standard at 100, even under a different
                ' name.
                For Each key As String In hashAssay2.Keys
                    ArrayList2 = hashAssay2.Item(key)
                    For Each samp As Sample In ArrayList2
                        If Not samp.Omit = True And samp.Type = "Standard" And samp.Quantity = quantity Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found = True Then Exit For
                Next

                ' Genes with no quantity match get no point on the chart.
                If IsNothing(ArrayList1) Or found = False Then
                Else

                    Dim sample1 As New Sample
                    Dim sample2 As New Sample

                    ' sample1 and sample2 start as blank Samples, so when no qualifying Standard
                    ' is found the Id = 0 test below rejects the pair.
                    For posActually = 0 To ArrayList1.Count - 1
                        If ArrayList1(posActually).Omit = False And ArrayList1(posActually).Type = "Standard" Then
                            sample1 = ArrayList1(posActually)
                            Exit For
                        End If
                    Next
                    For posActually = 0 To ArrayList2.Count - 1
                        If ArrayList2(posActually).Omit = False And ArrayList2(posActually).Type = "Standard" Then
                            sample2 = ArrayList2(posActually)
                            Exit For
                        End If
                    Next

                    If Not sample1.Id = 0 And Not sample2.Id = 0 Then
                        Dim deltaCt As Double
                        ' Worked example: first Standard averages of 24.5 in the outer assay and
                        ' 22.0 in the other give deltaCt = 2.5. That value is stored as both the
                        ' Ct and the Average of a new Sample with Id 0, which copies sample1's
                        ' type, quantity, imported-file and group values.
                        deltaCt = sample1.Average - sample2.Average
                        Dim array As New ArrayList
                        Dim aux As New Sample
                        aux.AddData(0, deltaCt, deltaCt, sample1.Type, sample1.Quantity, False, sample1.FileImported, sample1.group)
                        array.Add(aux)
                        ' Only the first result per gene id is kept, so the table holds one point
                        ' per gene for updateChart.
                        If table.ContainsKey(genId) = False Then
                            table.Add(genId, array)
                        End If
                    End If
                End If
            Next
            updateChart(table)
            ' Indexing assumes Chart1 already has at least two titles; they are relabelled for
            ' this quantity-based view.
            Chart1.Titles(0).Text = "∆ Ct"
            Chart1.Titles(1).Text = "log(Quantity)"
        End If
    End Sub
    ''' <summary>
    ''' Pairs genes by identical key: each gene id of the first selected assay is looked up in the
    ''' second, and genes present in only one assay are skipped. ∆Ct is first selection minus
    ''' second, using each side's first non-omitted Standard sample, and the chart titles are left
    ''' as they are.
    ''' </summary>
    Private Sub ComparationGeneByAssay()
        If (Not cboxy1.SelectedItem = "" And Not cboxy2.SelectedItem = "") Then
            'esta tabla almacena genes y solo se sacara el primero,no muetra todas las repeticiones
            Dim table1 As New Hashtable
            Dim hashAssay1 As New Hashtable
            Dim hashAssay2 As New Hashtable

            ' se toman los array que tienen los datos guardados
            hashAssay1 = HashAssay.Item(cboxy1.SelectedItem)
            ' Both inner tables are read by reference from HashAssay and only read here.
            hashAssay2 = HashAssay.Item(cboxy2.SelectedItem)

            For Each genId As Object In hashAssay1.Keys
                Dim ArrayList1 As ArrayList
                Dim ArrayList2 As ArrayList
                ArrayList1 = hashAssay1.Item(genId)
                ArrayList2 = hashAssay2.Item(genId)

                ' Hashtable.Item returns Nothing for a missing key, which is how a gene absent
                ' from either assay is detected.
                If IsNothing(ArrayList1) Or IsNothing(ArrayList2) Then
                Else

                    Dim sample1 As New Sample
                    Dim sample2 As New Sample
                    Dim posActually As Integer

                    For posActually = 0 To ArrayList1.Count - 1
                        If ArrayList1.Item(posActually).Omit = False And ArrayList1.Item(posActually).Type = "Standard" Then
                            sample1 = ArrayList1.Item(posActually)
                            Exit For
                        End If
                    Next
                    For posActually = 0 To ArrayList2.Count - 1
                        If ArrayList2.Item(posActually).Omit = False And ArrayList2.Item(posActually).Type = "Standard" Then
                            sample2 = ArrayList2.Item(posActually)
                            Exit For
                        End If
                    Next

                    If Not sample1.Id = 0 And Not sample2.Id = 0 Then
                        Dim deltaCt As Double
                        deltaCt = sample1.Average - sample2.Average
                        Dim array As New ArrayList
                        Dim aux As New Sample
                        aux.AddData(0, deltaCt, deltaCt, sample1.Type, sample1.Quantity, False, sample1.FileImported, sample1.group)
                        array.Add(aux)
                        If table1.ContainsKey(genId) = False Then
                            table1.Add(genId, array)
                        End If
                    End If
                End If
            Next
            updateChart(table1)
        End If

    End Sub

#End Region

#Region "------------------------------------------------------------------------GENERAR_FICHERO_DATOS-EJ-------------------------------------------------------"
    ''' <summary>
    ''' Makes keyboard navigation in the grid act like clicking. After a key is released, the
    ''' current row's first cell is passed to tbData_CellClick, so moving with the arrow keys runs
    ''' the same logic as a click on that row.
    ''' </summary>
    Private Sub tbData_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbData.KeyUp
        If Not IsNothing(tbData.CurrentRow) Then
            If (tbData.CurrentRow.Index > -1 And tbData.CurrentRow.Index < tbData.Rows.Count) Then
                tbData_CellClick(sender, New DataGridViewCellEventArgs(0, tbData.CurrentRow.Index))
            End If
        End If

    End Sub

    Private Sub TxtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtToolStripMenuItem.Click

        ' Export is skipped silently when no assay is loaded; filem is assigned at the end of
        ' cargarficheroejemplo.
        If HashAssay.Count > 0 Then
            filem.exportToTxt()
        End If
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        FormSettings.ShowDialog()
    End Sub

    Private Sub FindControlGenestabilityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindControlGenestabilityToolStripMenuItem.Click
        FormGeneStability.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the in-memory data set from the Example_data resource, a semicolon-separated text
    ''' with one row per well. Rows are split on carriage returns, and everything before a column
    ''' header line is ignored. Rows for an assay already in HashAssay are merged into its gene
    ''' table. The first row of a new assay creates its gene table, an AssayProperties entry and a
    ''' grid row.
    ''' </summary>
    Private Sub cargarficheroejemplo()
        Dim StHashAssay As Hashtable
        Dim dataArray As Array
        Dim data As String
        StHashAssay = New Hashtable
        Dim delimiter1 As String
        Dim delimiter2 As String
        Dim newsample As Sample
        Dim dataSplit As Array
        Dim HashAssayAssay As Hashtable
        Dim ArrayDataGen As ArrayList
        Dim assay As String
        Dim genId As String
        Dim assayType As String
        Dim group As String
        Dim CT As String
        Dim average As String
        Dim type As String
        Dim quantity As String
        Dim omit As Boolean
        Dim input_quantity As String
        Dim flagcolumnas As Boolean

        data = My.Resources.Example_data
        ' Splitting on Chr(13) alone leaves any line feed at the start of the next piece; the Trim
        ' test below drops pieces that are only whitespace.
        dataArray = data.Split(Chr(13))

        For Each filedata As String In dataArray
            Dim propiedadesAssay As AssayProperties

            If filedata.Trim = "" Then
                Continue For
            End If

            dataSplit = filedata.Split(";"c)

            'miramos cuantas columnas tiene el archivo
            If filedata.Contains("ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT;FILEIMPORTED") Or
                filedata.Contains("ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT") Or
                filedata.Contains("ID;ASSAY;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT") Then
                ' Any of the three header layouts switches on reading, and the header itself is
                ' not stored. Columns are then read by position: 1 assay, 2 assay type, 3 sample
                ' name used as the gene key, 4 Ct, 5 average, 6 type, 7 quantity, 8 omit, 9
                ' imported file, 10 group.
                flagcolumnas = True
                Continue For
            End If

            If flagcolumnas = True Then
                ArrayDataGen = New ArrayList
                assay = dataSplit(1)
                'POR SI EL ENSAYO YA EXISTE, METES LO NUEVO EN EL MISMO

                If HashAssay.ContainsKey(assay) Then
                    HashAssayAssay = New Hashtable
                    ArrayDataGen = New ArrayList
                    newsample = New Sample
                    ' StHashAssay is the same Hashtable object held in HashAssay, so genes and
                    ' samples added below change the loaded data directly without re-adding the
                    ' assay.
                    StHashAssay = HashAssay.Item(assay)
                    ' Trailing columns are optional: a row too short for an index gets an empty
                    ' string, or False for omit.
                    If dataSplit.Length >= 4 Then
                        genId = dataSplit(3)
                    Else
                        genId = ""
                    End If

                    If dataSplit.Length >= 5 Then
                        CT = dataSplit(4)
                    Else
                        CT = ""
                    End If
                    If dataSplit.Length >= 6 Then
                        average = dataSplit(5)
                    Else
                        average = ""
                    End If
                    If dataSplit.Length >= 7 Then
                        type = dataSplit(6)
                    Else
                        type = ""
                    End If
                    If dataSplit.Length >= 8 Then
                        quantity = dataSplit(7)
                    Else
                        quantity = ""
                    End If
                    If dataSplit.Length >= 9 Then
                        ' The omit text goes through VB's implicit String-to-Boolean conversion,
                        ' so it must be text that converts, such as True or False.
                        omit = dataSplit(8)
                    Else
                        omit = False
                    End If
                    If dataSplit.Length >= 10 Then
                        input_quantity = dataSplit(9)
                    Else
                        input_quantity = ""
                    End If
                    If dataSplit.Length >= 11 Then
                        group = dataSplit(10)
                    Else
                        group = ""
                    End If

                    delimiter1 = ""
                    delimiter2 = ""

                    ' Normalises decimal separators. An "Other" setting turns dots into commas and
                    ' an "English" setting turns commas into dots; the English rule wins if both
                    ' words appear, because it runs last. Only Ct, average and quantity are
                    ' converted, so 23,45 becomes 23.45 under English.
                    If My.Settings.general_delimeter.Contains("Other") Then
                        delimiter1 = "."
                        delimiter2 = ","
                    End If
                    If My.Settings.general_delimeter.Contains("English") Then
                        delimiter1 = ","
                        delimiter2 = "."
                    End If

                    If Not delimiter1 = "" Then
                        CT = CT.Replace(delimiter1, delimiter2)
                        average = average.Replace(delimiter1, delimiter2)
                        quantity = quantity.Replace(delimiter1, delimiter2)
                    End If

                    ' Marks wells with no amplification so that later replicates of an existing
                    ' sample are dropped, and a first one is stored omitted.
                    If CT = "Undetermined" Then
                        ' The 999 marker is what the branches below test for, in place of the
                        ' original text.
                        CT = "999"
                    End If

                    'POR SI TODAVIA NO EXISTE EL GEN
                    If StHashAssay.ContainsKey(genId) Then
                        ArrayDataGen = StHashAssay.Item(genId)
                        'METER QUE NO LO TENGA EN CUENTA
                        If CT = "999" Then
                        Else
                            ' Each stored sample gets an id one above the last value of
                            ' global_codigoid.
                            global_codigoid = global_codigoid + 1
                            newsample.AddData(global_codigoid, CT, average, type, quantity, omit, input_quantity, group)
                            ArrayDataGen.Add(newsample)
                            ' Recomputes the gene's mean Ct over all its samples and writes it
                            ' into every sample's Average, replacing the averages read from the
                            ' file. Example: Ct values 20 and 22 give 21 on both samples; a later
                            ' 24 makes all three 22.
                            Dim sum As Double = 0
                            Dim media As Double
                            For Each samplem As Sample In ArrayDataGen
                                sum = sum + samplem.Ct
                            Next
                            media = sum / ArrayDataGen.Count

                            For Each samplem As Sample In ArrayDataGen
                                samplem.Average = media
                            Next
                        End If
                        'PARA CUANDO ES EL PRIMER GEN PARA DICHO ENSAYO EN EL FICHERO
                    Else
                        global_codigoid = global_codigoid + 1
                        ' With omit forced on for a 999 Ct, this sample is passed over by the
                        ' Standard-sample searches in both comparison routines.
                        newsample.AddData(global_codigoid, CT, average, type, quantity, omit Or CT = "999", input_quantity, group)
                        ArrayDataGen.Add(newsample)
                        StHashAssay.Add(genId, ArrayDataGen)
                    End If

                Else
                    ' First row of an assay not yet in HashAssay: this starts its gene table with
                    ' a single sample.
                    HashAssayAssay = New Hashtable
                    ArrayDataGen = New ArrayList
                    newsample = New Sample
                    assayType = dataSplit(2)

                    If dataSplit.Length >= 4 Then
                        genId = dataSplit(3)
                    Else
                        genId = ""
                    End If

                    If dataSplit.Length >= 5 Then
                        CT = dataSplit(4)
                    Else
                        CT = ""
                    End If
                    If dataSplit.Length >= 6 Then
                        average = dataSplit(5)
                    Else
                        average = ""
                    End If
                    If dataSplit.Length >= 7 Then
                        type = dataSplit(6)
                    Else
                        type = ""
                    End If
                    If dataSplit.Length >= 8 Then
                        quantity = dataSplit(7)
                    Else
                        quantity = ""
                    End If
                    If dataSplit.Length >= 9 Then
                        omit = dataSplit(8)
                    Else
                        omit = False
                    End If
                    If dataSplit.Length >= 10 Then
                        input_quantity = dataSplit(9)
                    Else
                        input_quantity = ""
                    End If
                    If dataSplit.Length >= 11 Then
                        group = dataSplit(10)
                    Else
                        group = ""
                    End If

                    delimiter1 = ""
                    delimiter2 = ""

                    If My.Settings.general_delimeter.Contains("Other") Then
                        delimiter1 = "."
                        delimiter2 = ","
                    End If
                    If My.Settings.general_delimeter.Contains("English") Then
                        delimiter1 = ","
                        delimiter2 = "."
                    End If

                    If Not delimiter1 = "" Then
                        CT = CT.Replace(delimiter1, delimiter2)
                        average = average.Replace(delimiter1, delimiter2)
                        quantity = quantity.Replace(delimiter1, delimiter2)
                    End If


                    global_codigoid = global_codigoid + 1
                    ' The assay's first sample keeps the average given in the file. A mean is
                    ' recalculated only when later rows for the same gene reach the merge branch.
                    newsample.AddData(global_codigoid, CT, average, type, quantity, omit, input_quantity, group)

                    ArrayDataGen.Add(newsample)
                    HashAssayAssay.Add(genId, ArrayDataGen)
                    HashAssay.Add(assay, HashAssayAssay)


                    ' The assay type is kept in HashAssayPropierties and shown beside the assay
                    ' name in tbData. Hashtable.Add throws on a repeated key, which the
                    ' ContainsKey test on HashAssay above avoids for this path.
                    propiedadesAssay = New AssayProperties
                    propiedadesAssay.type = assayType
                    HashAssayPropierties.Add(assay, propiedadesAssay)
                    tbData.Rows.Add(assay, assayType)
                End If
            End If
        Next
        'Actualizamos las propiedades para los ensayos y los guardamos en la tabla Hash
        For Each row As String In HashAssayPropierties.Keys
            ' Runs only after every row is loaded, so each assay's properties are computed over
            ' all of its samples.
            updateCurrentAssayValues(row)
        Next

        ' Grid rows were added in file order; sorting by the assay-name column puts them in
        ' ascending name order before the assay list is reloaded and a new FileManager is created
        ' for export.
        tbData.Sort(tbData.Columns(posColumnaAssayName), System.ComponentModel.ListSortDirection.Ascending)
        loadBoxAssay()
        filem = New FileManager
    End Sub


#End Region
End Class
