' Handles clicks in the sample grid, the file menu commands, renaming a sample, converting a CSV
' file to a tab-delimited text file, and drawing the standard-curve chart. Grid clicks and renames
' change the Sample objects kept in HashAssay, where each assay name maps to a Hashtable of sample
' name to an ArrayList of Sample. After such a change the code calls
' Module1.updateCurrentAssayValues, then the UI average updates, then updateChart, so the chart
' reads values that were just recomputed. File commands go through the shared filem FileManager.
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Constants"
#End Region

    ''' <summary>
    ''' updateChart sets this label to the text that regresionLine returns. It clears the label when
    ''' that text is empty or when a comparative set is charted.
    ''' </summary>
    Public WithEvents txtCharteficiencia As System.Windows.Forms.Label

    ''' <summary>
    ''' A row index of -1 is the header row, so header clicks are ignored. The assay key comes from
    ''' the first selected cell of tbData, so tbData needs at least one selected cell when this
    ''' runs.
    ''' </summary>
    Private Sub tbSample_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbSample.CellContentClick
        Dim row As Integer = e.RowIndex
        Dim col As Integer = e.ColumnIndex


        If row >= 0 Then

            Dim assay As String = tbData.SelectedCells.Item(0).Value
            Dim sample_name As String = tbSample.Rows.Item(row).Cells(posColumnaSampleName).Value
            Dim ct As String = tbSample.Rows.Item(row).Cells(posColumnaCt).Value
            Dim ID As Integer = tbSample.Rows.Item(row).Cells(posColumnaId).Value


            ' Undetermined samples cannot be omitted. The quantity cell is locked and the handler
            ' returns before any recalculation.
            If ct.CompareTo("Undetermined") = 0 Then
                tbSample.Rows(row).Cells(posColumnaQuantity).ReadOnly = True
                Exit Sub
            End If

            ' Only the Omit and type columns trigger a recalculation. Clicks in other columns
            ' do nothing.
            Select Case col
                Case posColumnaOmit 'omit
                    ' The cell value is treated as the state before the click. If it was checked,
                    ' the matching sample is un-omitted. Either way the handler flips the cell
                    ' itself, so the grid and Sample.Omit stay in step.
                    Dim isChecked As Boolean = tbSample.Rows(row).Cells(col).Value

                    If isChecked Then
                        Dim hash As Hashtable = HashAssay.Item(assay)
                        Dim list As ArrayList = hash.Item(sample_name)

                        ' Matching is by Id because one sample name can hold several replicate
                        ' wells in its list.
                        For Each smp As Sample In list
                            If smp.Id = ID Then

                                smp.Omit = False
                                Me.tbSample.Rows(e.RowIndex).Cells(posColumnaOmit).Value = Not Me.tbSample.Rows(e.RowIndex).Cells(posColumnaOmit).Value

                            End If
                        Next
                    Else
                        Dim hash As Hashtable = HashAssay.Item(assay)
                        Dim list As ArrayList = hash.Item(sample_name)

                        For Each smp As Sample In list
                            If smp.Id = ID Then
                                smp.Omit = True
                                Me.tbSample.Rows(e.RowIndex).Cells(posColumnaOmit).Value = Not Me.tbSample.Rows(e.RowIndex).Cells(posColumnaOmit).Value
                            End If
                        Next
                    End If

                    ' The assay values are recomputed first, so the per-sample average, the
                    ' quantity averages and the chart all see the new Omit state.
                    Module1.updateCurrentAssayValues(assay)
                    updateUIAverage(sample_name)
                    updateUIAverageQuantity()
                    updateChart(Nothing)

                ' Clicking the type column changes no Sample here. It only reruns the same
                ' recompute chain as an Omit toggle.
                Case posColumnaType 'denominate as standard
                    Module1.updateCurrentAssayValues(assay)
                    updateUIAverage(sample_name)
                    updateUIAverageQuantity()
                    updateChart(Nothing)
            End Select
        End If

    End Sub


    Private Sub SaveAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click

        ' Passes False, the same value Save uses when no file name is set yet.
        filem.SaveAs(False)


    End Sub

    Private Sub OpenProjectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenProjectToolStripMenuItem.Click, ToolStripButton2.Click
        filem.Open(Me)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripMenuItem.Click, ToolStripButton3.Click
        ' A project that already has a file name is saved with True. Otherwise this falls through
        ' to the Save As path.
        If Not filem.FileName = "" Then filem.SaveAs(True) Else filem.SaveAs(False)

    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripMenuItem.Click, ToolStripButton1.Click
        ' With no assays loaded there is nothing to lose, so no prompt is shown.
        If HashAssay.Count = 0 Then Exit Sub

        If 1 Then
            Dim B As String()
            ReDim B(2)
            B(0) = "Yes"
            B(1) = "No"
            B(2) = "Cancel"


            MsgBoxUtil.HackMessageBox(B)
            ' The dialog only offers Yes and No. Only Yes resets the interface and replaces filem
            ' with a new FileManager, so later file commands start from a fresh instance.
            Dim ans As Integer = MsgBox("Do you want to start a new project? Save your data before!", vbYesNo + MsgBoxStyle.Question, "WARNING")

            If ans = vbYes Then
                initInterface()
                filem = New FileManager
            End If
        Else
            initInterface()
        End If

    End Sub

    ''' <summary>
    ''' Moves the current sample, found by Id, from its old name to the new name within the current
    ''' assay. The new name's list is created if it doesn't exist. The view is then rebuilt by
    ''' replaying a click on the current tbData row.
    ''' </summary>
    Private Sub RenameToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RenameToolStripMenuItem.Click

        Dim state As Boolean = False
        Dim newname As String = InputBox("New name?")
        If newname = "" Then Exit Sub
        Dim assay As String = Me.tbData.CurrentRow.Cells(posColumnaAssayName).Value
        Dim sampleName As String = Me.tbSample.CurrentRow.Cells(posColumnaSampleName).Value
        Dim ID As Integer = Me.tbSample.CurrentRow.Cells(posColumnaId).Value

        ' The duplicate check looks across every assay, but the match only raises a warning the
        ' user can accept.
        For Each key As String In HashAssay.Keys()
            Dim h As Hashtable = HashAssay.Item(key)
            If h.ContainsKey(newname) Then state = True
        Next

        If newname <> "" Then
            If state Then
                Dim result As DialogResult
                result = MessageBox.Show("This sample name is already used, are you sure?", "Message", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If result = Windows.Forms.DialogResult.No Or result = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    ' state is reset so the check below decides again, this time only for the
                    ' current assay, whether to append to an existing list or create one.
                    state = False
                End If
            End If
            Dim hash As Hashtable = HashAssay.Item(assay)


            ' If the old name isn't a key in this assay, nothing is moved, but the refresh below
            ' still runs.
            If hash.ContainsKey(sampleName) Then
                Dim list As ArrayList = hash.Item(sampleName)
                Dim sampleO = New Sample
                Dim sampleC = New Sample

                For Each smp As Sample In list
                    If smp.Id = ID Then
                        sampleO = smp
                        Exit For
                    End If
                Next

                ' The clone is the copy that goes under the new name and the original is removed.
                ' The old name's key stays in the hash even when its list becomes empty.
                sampleC = sampleO.Clone()

                list.Remove(sampleO)

                If hash.ContainsKey(newname) Then state = True

                If state Then
                    Dim list2 As ArrayList
                    list2 = hash.Item(newname)
                    list2.Add(sampleC)
                Else
                    Dim list2 As New ArrayList
                    list2.Add(sampleC)
                    hash.Add(newname, list2)
                End If

            End If

            If Not IsNothing(Me.tbData.CurrentRow) Then
                ' The refresh passes column 0 and the current row index to tbData_CellClick, so
                ' the sample grid is rebuilt with the renamed entry.
                Me.tbData_CellClick(sender, New DataGridViewCellEventArgs(0, Me.tbData.CurrentRow.Index))
            End If

        End If

    End Sub

    Private Sub RenameRecurrentSampleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        If Not IsNothing(tbSample) Then
            If tbSample.RowCount > 0 Then
                ' The rename runs only when the sample grid exists, has rows and its current row
                ' index is in range.
                If tbSample.CurrentRow.Index > -1 And tbSample.CurrentRow.Index < tbSample.Rows.Count Then
                    RenameToolStripMenuItem_Click(sender, e)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads a semicolon-separated CSV and skips everything up to the line whose first field is
    ''' "ID". It then writes a fixed tab-separated header and one tab-separated row per remaining
    ''' line. Only source fields 1, 4, 6, 10 and 9 are copied; the other columns are left empty.
    ''' </summary>
    Public Sub ConvertirADataAssistTool()


        Dim openFileDialog1 As New OpenFileDialog
        Dim saveFileDialog1 As New SaveFileDialog


        Dim read As String = ""
        Dim fila As String


        openFileDialog1.Filter = "Csv Files (*.csv)|*.csv"
        openFileDialog1.FilterIndex = 1

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            saveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
            saveFileDialog1.FilterIndex = 1
            If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim origen As Integer
                Dim destino As Integer
                Try

                    ' FreeFile is called just before each FileOpen, so the input and output
                    ' handles get different numbers.
                    origen = FreeFile()
                    FileOpen(origen, openFileDialog1.FileName, OpenMode.Input)

                    destino = FreeFile()
                    FileOpen(destino, saveFileDialog1.FileName, OpenMode.Output)

                    Dim cabecera As Boolean = False
                    Dim line_ As Integer = 0
                    While Not EOF(origen)
                        read = LineInput(origen)


                        Dim campos As Array = read.Split(";"c)

                        ' Lines before the "ID" line produce no output. Once cabecera is True it
                        ' stays True, and any later line starting with "ID" writes the header
                        ' again.
                        If campos(0) = "ID" Then
                            cabecera = True
                            PrintLine(destino, "Well" + vbTab + "Sample Name" + vbTab + "Detector Name" + vbTab + "Reporter" + vbTab + "Task" + vbTab + "Ct" + vbTab + "Tm Value" + vbTab + "Tm Type Quantity" + vbTab + "Qty Mean" + vbTab + "Qty StdDev" + vbTab + "Ct Median" + vbTab + "Ct Mean" + vbTab + "Ct StdDev" + vbTab + "Ct Type" + vbTab + " Template Name" + vbTab + "Baseline Type" + vbTab + "Baseline Start" + vbTab + "Baseline Stop" + vbTab + "Threshold Type" + vbTab + "Threshold" + vbTab + "FOS" + vbTab + "HMD" + vbTab + "LME" + vbTab + "EW" + vbTab + "BPR" + vbTab + "NAW" + vbTab + "HNS" + vbTab + "HRN" + vbTab + "EAF" + vbTab + "BAF" + vbTab + "TAF" + vbTab + "CAF")
                        ElseIf cabecera Then


                            line_ = line_ + 1

                            ' The first column numbers data rows from 1 in file order. Str puts a
                            ' leading space before positive numbers, so Trim is needed: for 3, Str
                            ' gives " 3" and the cell gets "3".
                            fila = Trim(Str(line_)) + Chr(9)
                            fila = fila & campos(1) & Chr(9)
                            fila = fila & campos(4) & Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            ' Decimal commas become dots, so "24,51" is written as "24.51". The
                            ' same is done for fields 10 and 9.
                            fila = fila + Replace(campos(6), ",", ".") + Chr(9)
                            fila = fila + Replace(campos(10), ",", ".") + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            ' Field 9 is written after thirteen empty fields. Its position comes
                            ' from the count of tab-only lines above, so adding or removing one
                            ' shifts every later column.
                            fila = fila + Replace(campos(9), ",", ".") + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)
                            fila = fila + Chr(9)

                            PrintLine(destino, fila)
                        End If
                    End While
                    MsgBox("Proceso finalizado!")

                Catch

                    ' Any exception during reading or writing shows this one message. Finally then
                    ' closes both handles.
                    MsgBox("No ha seleccionado ningún archivo")
                Finally
                    FileClose(origen)
                    FileClose(destino)
                End Try
            End If
        End If
    End Sub

    Private Sub TestToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' Clears the three series and plots log10 quantity against Ct for the standards. If
    ''' estadoLineRegresion is set, it overlays a regression line. When y1comparative is Nothing, it
    ''' also plots the current assay's unknowns. A non-Nothing y1comparative replaces the standards'
    ''' averages as the data source, skips the unknowns and blanks the efficiency label.
    ''' </summary>
    Public Function updateChart(y1comparative As Hashtable)
        If tbData.RowCount > 0 Then


            Me.Chart1.Series("Standard").Points.Clear()
            Me.Chart1.Series("Linear regression").Points.Clear()
            Me.Chart1.Series("Unknown").Points.Clear()
            Dim assay As String = Me.tbData.CurrentRow.Cells(posColumnaAssayName).Value
            With Me.Chart1
                '--reset chart
                Me.Chart1.ChartAreas.Item("ChartArea1").Area3DStyle.Enable3D = False
                .Series("Standard").IsValueShownAsLabel = False
            End With

            Dim y1 As Hashtable
            If Not IsNothing(y1comparative) Then
                y1 = y1comparative
            Else
                ' Each value in the returned table is looped over as an ArrayList of Sample, the
                ' same shape as the lists stored in HashAssay.
                y1 = getAverages(assay, "Standard")
            End If

            Dim cts As New ArrayList
            Dim logQuantities As New ArrayList
            Dim y As Double

            For Each lista As DictionaryEntry In y1
                Dim sn As String

                Dim list As ArrayList = lista.Value
                For Each smp As Sample In list
                    ' A standard is plotted only if it isn't omitted and its quantity is numeric,
                    ' non-zero and finite. For example, quantity 1000 with Ct 25.1 becomes the
                    ' point (3, 25.1). A zero quantity is skipped because log10(0) isn't finite.
                    If Not smp.Omit And smp.Type = "Standard" Then
                        If IsNumeric(smp.Quantity) Then
                            If Not smp.Quantity = 0 Then
                                Dim qtyValue As Double = smp.Quantity

                                If Double.IsInfinity(qtyValue) Or Double.IsNaN(qtyValue) Then
                                    y = 0
                                Else
                                    y = Math.Log10(qtyValue)

                                    sn = smp.Ct
                                    cts.Add(CDbl(sn))
                                    logQuantities.Add(Math.Round(y, 4))
                                End If


                            End If

                        End If

                    End If
                Next
            Next

            ' With no usable standards, the Standard series stays empty after the clear above.
            If logQuantities.Count > 0 Then
                ' DataBindXY takes X values first, so the log quantities go on the X axis and the Cts
                ' on the Y axis.
                Me.Chart1.Series("Standard").Points.DataBindXY(logQuantities, cts)
            End If

            If estadoLineRegresion Then

                ' Element 0 holds the fitted values, bound to the same logQuantities so each line
                ' point sits at a standard's X. Element 1 is the text shown in the efficiency
                ' label.
                Dim line As Array = regresionLine(logQuantities, cts)

                If logQuantities.Count > 0 Then
                    Me.Chart1.Series("Linear regression").Points.DataBindXY(logQuantities, line(0))
                End If


                If IsNothing(y1comparative) Then
                    If line(1) = "" Then
                        txtCharteficiencia.Text = ""
                    Else
                        txtCharteficiencia.Text = line(1)
                    End If
                Else
                    txtCharteficiencia.Text = ""
                End If

            Else
                Me.Chart1.Series("Linear regression").Points.Clear()
            End If

            If IsNothing(y1comparative) Then
                'add the unknowns' values
                Dim unknownCts As New ArrayList
                Dim unknownLogQuantities As New ArrayList

                ' Unknowns are read from the current assay only, for every sample name in it.
                Dim hash As Hashtable = HashAssay.Item(assay)

                For Each key As String In hash.Keys
                    Dim o As Object = hash.Item(key)
                    For Each item As Sample In o
                        If (item.Type = "Unknown") And Not item.Omit Then
                            ' The unknown's X value comes from the regression. Its Ct stays on the
                            ' Y axis, so it uses the same axes as the standards.
                            Dim result As Double = Module1.regresionLineUnknowSample(item)

                            ' A non-finite result is plotted at 0 rather than passed to the chart
                            ' binding.
                            If Double.IsInfinity(result) Or Double.IsNaN(result) Then result = 0

                            If Not item.Omit Then
                                unknownCts.Add(item.Ct)

                                ' Unknowns are rounded to 2 decimals, while standards are rounded
                                ' to 4.
                                unknownLogQuantities.Add(Math.Round(result, 2))

                                ' Each plotted unknown is also passed to updateUICell, so its grid
                                ' row is updated in the same pass.
                                updateUICell(item)

                            End If
                        End If

                    Next


                Next
                If unknownCts.Count > 0 And IsNothing(y1comparative) Then
                    Me.Chart1.Series("Unknown").Points.DataBindXY(unknownLogQuantities, unknownCts)
                End If
            End If

        End If

        ' Always returns 0; the result of this function is the chart itself.
        Return 0

    End Function

    ''' <summary>
    ''' Button2 only starts ComparationGeneByQuantity.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ComparationGeneByQuantity()
    End Sub

End Class
