' Reads qPCR result files into the form's shared assay store and handles the remaining menu
' commands. Each import asks a dialog for a list of files, then reads every file line by line
' through Visual Basic file numbers. Each data row becomes a Sample filed in HashAssay, first by
' assay name and then by target name, and every new assay also gets an AssayProperties entry and a
' tbData row. The Generic and OpenArray handlers do this inline, while the Fluidigm and SDS
' handlers pass a per-format reader to importFiles, which loops over the files and lets the reader
' hand each row to addImportedCt. The other handlers open dialogs, charts and the bundled manual,
' and ask for confirmation before example data replaces the current data or the form closes.
Imports System.IO
Imports System.Data.OleDb


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Generic import: each file must start with the exact line ASSAY;SAMPLENAME;CT and then hold
    ''' one well per line as assay;target;Ct. Rows go straight into HashAssay, so rows read before
    ''' an error in a file stay loaded even though that file is reported as not valid.
    ''' </summary>
    Private Sub GenericFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenericFileToolStripMenuItem.Click
        Dim fichero As Integer
        ' detectAssay is declared outside the file loop, so once a header has been seen it stays
        ' True for every later file.
        Dim detectAssay As Boolean = False
        Dim fileImported As Boolean = False
        ' rowAdded collects a newline plus the file name for each imported file, for the closing
        ' summary.
        Dim rowAdded As String = ""

        Dim frmimportGeneric As New FormImportGeneric
        frmimportGeneric.ShowDialog()
        ' estadoimportacion False means the dialog was left without confirming, so nothing is
        ' read.
        If Not frmimportGeneric.estadoimportacion Then Exit Sub

        ' lista maps an id to a full path; only the paths are used, taken in the Hashtable's key
        ' order.
        For Each codigoid As Integer In frmimportGeneric.lista.Keys


            Dim tablax As New Hashtable
            Dim ficheroin As String

            Dim valores As String
            Dim assayname As String
            Dim targetname As String
            Dim ct As String

            Dim targets As Array

            ficheroin = frmimportGeneric.lista(codigoid)
            Try

                Dim localextension = System.IO.Path.GetExtension(ficheroin)

                Dim readingAssay = False

                ' FreeFile gives an unused file number, and the Finally block closes it whether
                ' reading succeeds or throws.
                fichero = FreeFile()
                FileOpen(fichero, ficheroin, OpenMode.Input)

                Do While Not EOF(fichero)


                    valores = LineInput(fichero)

                    ' Only the first line is tested; a mismatch leaves readingAssay False, which
                    ' makes the file count as not valid after the loop.
                    If readingAssay = False Then

                        'the first row must be the header
                        If valores.ToString.CompareTo("ASSAY;SAMPLENAME;CT") <> 0 Then
                            Exit Do
                        End If

                        readingAssay = True

                    End If

                    If localextension = ".csv" Then
                        targets = valores.Split(";")
                    Else
                        targets = valores.Split(";")
                    End If


                    ' The header line itself lands here and only switches detectAssay on; any
                    ' later line whose first field contains ASSAY is skipped the same way.
                    If targets(0).ToString.Contains("ASSAY") Then
                        detectAssay = True
                    ElseIf detectAssay Then



                        ' Fields are assay, target and Ct; a line with fewer than three fields
                        ' throws and goes to the Catch block.
                        assayname = targets(0)
                        'regist assay name    
                        If HashAssay.ContainsKey(assayname) Then

                            Dim sampleTargetAM As New ArrayList
                            Dim sampleAM As New Sample
                            tablax = HashAssay.Item(assayname)


                            targetname = targets(1)


                            ct = targets(2)


                            Dim delimited_sample = ""
                            Dim delimited_sample_origin = ""
                            ' The separator setting decides which decimal character the Ct uses.
                            ' "Other" turns 24.5 into 24,5 and "English" turns 24,5 into 24.5. If
                            ' the setting contains both words the English rule wins because it is
                            ' assigned last, and if it contains neither the Ct is kept as read.
                            If My.Settings.general_delimeter.Contains("Other") Then
                                delimited_sample = "."
                                delimited_sample_origin = ","
                            End If
                            If My.Settings.general_delimeter.Contains("English") Then
                                delimited_sample = ","
                                delimited_sample_origin = "."
                            End If

                            'se compara primero si es . o , si lo es se elimina
                            If delimited_sample <> "" Then
                                ct = ct.Replace(delimited_sample, delimited_sample_origin)
                            End If


                            If tablax.ContainsKey(targetname) Then
                                sampleTargetAM = tablax(targetname)

                                ' The comparison is on the exact text, so only a Ct written as 999
                                ' counts as undetermined; it is dropped here because the target
                                ' already has an entry.
                                If ct = "999" Then

                                    'it was a undetermined triplicate
                                Else

                                    ' global_codigoid is a form-wide counter, so every Sample from
                                    ' any import gets a new id.
                                    global_codigoid = global_codigoid + 1

                                    ' The sixth argument is False because undetermined values
                                    ' never reach this branch; the file name after the last
                                    ' backslash is stored with the sample.
                                    sampleAM.AddData(global_codigoid, ct, ct, 0, 0, False, ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")

                                    sampleTargetAM.Add(sampleAM)

                                    'We have to calculate the average with all elements
                                    Dim Average = 0.0

                                    ' The entry just added is not omitted, so the count used for
                                    ' the division below is at least one.
                                    For Each sampleA As Sample In sampleTargetAM
                                        If Not sampleA.Omit Then Average = Average + sampleA.Average
                                    Next

                                    ' Each earlier replicate already holds the mean written on the
                                    ' previous pass, so summing n-1 copies of it with the new
                                    ' entry and dividing by n gives the mean over all n
                                    ' replicates. For example, 24.5, 24.5 and 26 give 25. An
                                    ' omitted (undetermined) first entry is not counted.
                                    Average = Average / sampleTargetAM.Cast(Of Sample).Count(Function(sampleA) Not sampleA.Omit)

                                    For Each sampleA As Sample In sampleTargetAM
                                        sampleA.Average = Average
                                    Next

                                End If


                            Else

                                ' First entry for this target in an assay already known: a Ct of
                                ' 999 is still stored, with the sixth argument True, so the target
                                ' exists in the table.
                                global_codigoid = global_codigoid + 1

                                sampleAM.AddData(global_codigoid, ct, ct, 0, 0, ct = "999", ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")

                                sampleTargetAM.Add(sampleAM)
                                ' tablax is the same Hashtable object that HashAssay holds, so
                                ' adding to it updates the assay in place.
                                tablax.Add(targetname, sampleTargetAM)

                            End If


                        Else

                            ' New assay: its target table, its AssayProperties and its tbData row
                            ' are created together so the three stay keyed by the same name.
                            Dim hashassay_s As New Hashtable
                            Dim sampleTargetAM As New ArrayList
                            Dim sampleAM As New Sample

                            targetname = targets(1)

                            ct = targets(2)


                            Dim delimited_sample = ""
                            Dim delimited_sample_origin = ""
                            If My.Settings.general_delimeter.Contains("Other") Then
                                delimited_sample = "."
                                delimited_sample_origin = ","
                            End If
                            If My.Settings.general_delimeter.Contains("English") Then
                                delimited_sample = ","
                                delimited_sample_origin = "."
                            End If
                            If delimited_sample <> "" Then
                                ct = ct.Replace(delimited_sample, delimited_sample_origin)
                            End If

                            global_codigoid = global_codigoid + 1
                            sampleAM.AddData(global_codigoid, ct, ct, 0, 0, ct = "999", ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")
                            sampleTargetAM.Add(sampleAM)
                            hashassay_s.Add(targetname, sampleTargetAM)

                            ' HashAssay.Add throws on a duplicate key, but this branch only runs
                            ' when the name was not found.
                            HashAssay.Add(assayname, hashassay_s)

                            HashAssayPropierties.Add(assayname, New AssayProperties)

                            tbData.Rows.Add(New String() {assayname})
                        End If


                    End If

                Loop

                ' readingAssay records whether the header matched; a file whose header matched but
                ' that had no data rows still counts as imported.
                If readingAssay Then
                    fileImported = True
                    rowAdded = rowAdded + vbNewLine + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1)
                Else
                    MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                    MsgBox("File is not valid or is corrupted:" + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Information)
                End If

            Catch ex As Exception
                ' Reached for unreadable files and short lines; the file is reported and not
                ' listed as imported, but rows already taken from it stay in HashAssay.
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("Generic File is not valid or is corrupted: " + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Exclamation)
            Finally

                FileClose(fichero)


            End Try

        Next

        ' Sorting and reloading happen once after all files, and only if at least one file passed
        ' its header check.
        If fileImported Then
            ' New assay rows are appended at the end of tbData, so sorting by the assay-name
            ' column puts them in name order with the older ones.
            tbData.Sort(tbData.Columns(posColumnaAssayName), System.ComponentModel.ListSortDirection.Ascending)
            loadBoxAssay()

            MsgBoxUtil.HackMessageBox(New String() {"Ok"})
            MsgBox("Files imported:" + vbNewLine + rowAdded, MsgBoxStyle.Information)

        End If

    End Sub

    Private Sub mnu_helpexample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_helpexample.Click
        Dim res As Integer

        MsgBoxUtil.HackMessageBox(New String() {"Yes", "No", "Cancel"})
        ' MsgBox returns the button pressed, and only Yes goes on.
        res = MsgBox("Do you want to load a example data?" + vbNewLine + vbNewLine + "This action remove all data.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "WARNING")

        If vbYes = res Then

            ' initInterface runs first and cargarficheroejemplo second, matching the warning that
            ' loading the example removes all data.
            initInterface()
            cargarficheroejemplo()

        End If

    End Sub

    Private Sub CoeficientOfVariationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoeficientOfVariationToolStripMenuItem.Click
        ' FormCVGene is the form's default instance, shown modally.
        FormCVGene.ShowDialog()

    End Sub


    ''' <summary>
    ''' OpenArray import: the first line must contain the text VersionInfo.ProductName and the data
    ''' rows follow it; the rest matches the generic import.
    ''' </summary>
    Private Sub OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem.Click
        Dim fichero As Integer

        'show form for doing the import
        Dim frmimportOpen As New FormImportOpenArray
        frmimportOpen.ShowDialog()
        If Not frmimportOpen.estadoimportacion Then Exit Sub


        Dim fileImported As Boolean = False
        Dim rowAdded As String = ""
        ' Declared without a value, so it starts False; like the generic flag, it lives outside
        ' the file loop and keeps its value across files.
        Dim detectAssay As Boolean

        For Each codigoid As Integer In frmimportOpen.lista.Keys


            Dim tablax As New Hashtable
            Dim ficheroin As String

            Dim valores As String
            Dim assayname As String
            Dim targetname As String
            Dim ct As String

            Dim targets As Array

            ficheroin = frmimportOpen.lista(codigoid)
            Dim detectProduct = False

            Try

                Dim localextension = System.IO.Path.GetExtension(ficheroin)
                fichero = FreeFile()

                FileOpen(fichero, ficheroin, OpenMode.Input)

                Do While Not EOF(fichero)

                    valores = LineInput(fichero)

                    'the first row must be the header
                    If detectProduct = False Then
                        ' A mismatch on the first line ends reading and leaves detectProduct
                        ' False, so the file is reported as not valid.
                        If Not valores.ToString.Contains("VersionInfo.ProductName") Then
                            Exit Do
                        End If
                        detectProduct = True
                    End If

                    If localextension = ".csv" Then
                        targets = valores.Split(";")
                    Else
                        targets = valores.Split(";")
                    End If


                    ' The first line is consumed here; later lines carrying the same text in their
                    ' first field are skipped too.
                    If targets(0).ToString.Contains("VersionInfo.ProductName") Then
                        detectAssay = True

                    ElseIf detectAssay Then


                        ' OpenArray rows take the assay from column 5, the target from column 22
                        ' and the Ct from column 11. A line with fewer than 23 fields
                        ' throws and ends this file's import in the Catch block.
                        assayname = targets(5)

                        'regist assay name    
                        If HashAssay.ContainsKey(assayname) Then

                            Dim sampleTargetAM As New ArrayList
                            Dim sampleAM As New Sample
                            tablax = HashAssay.Item(assayname)


                            targetname = targets(22)

                            ct = targets(11)


                            Dim delimited_sample = ""
                            Dim delimited_sample_origin = ""
                            If My.Settings.general_delimeter.Contains("Other") Then
                                delimited_sample = "."
                                delimited_sample_origin = ","
                            End If
                            If My.Settings.general_delimeter.Contains("English") Then
                                delimited_sample = ","
                                delimited_sample_origin = "."
                            End If

                            'se compara primero si es . o , si lo es se elimina
                            If delimited_sample <> "" Then
                                ct = ct.Replace(delimited_sample, delimited_sample_origin)
                            End If


                            If tablax.ContainsKey(targetname) Then
                                sampleTargetAM = tablax(targetname)

                                ' Same rule as the generic import: 999 is kept only as a target's
                                ' first entry.
                                If ct = "999" Then

                                    'it was a undetermined triplicate
                                Else

                                    global_codigoid = global_codigoid + 1

                                    sampleAM.AddData(global_codigoid, ct, ct, 0, 0, False, ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")

                                    sampleTargetAM.Add(sampleAM)

                                    'We have to calculate the average with all elements
                                    Dim Average = 0.0

                                    For Each sampleA As Sample In sampleTargetAM
                                        If Not sampleA.Omit Then Average = Average + sampleA.Average
                                    Next

                                    ' The same running mean as in the generic import. Each earlier
                                    ' replicate holds the previous mean, so the result is the mean
                                    ' over every replicate in the list that is not omitted.
                                    Average = Average / sampleTargetAM.Cast(Of Sample).Count(Function(sampleA) Not sampleA.Omit)

                                    For Each sampleA As Sample In sampleTargetAM
                                        sampleA.Average = Average
                                    Next

                                End If


                            Else

                                ' First entry of a target in a known assay; it is kept even when
                                ' undetermined, then marked as omitted.
                                global_codigoid = global_codigoid + 1

                                sampleAM.AddData(global_codigoid, ct, ct, 0, 0, ct = "999", ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")

                                sampleTargetAM.Add(sampleAM)
                                tablax.Add(targetname, sampleTargetAM)

                            End If


                        Else

                            ' New assay: target table, AssayProperties and tbData row are created
                            ' together under the same name.
                            Dim hashassay_s As New Hashtable
                            Dim sampleTargetAM As New ArrayList
                            Dim sampleAM As New Sample

                            targetname = targets(22)

                            ct = targets(11)


                            Dim delimited_sample = ""
                            Dim delimited_sample_origin = ""
                            If My.Settings.general_delimeter.Contains("Other") Then
                                delimited_sample = "."
                                delimited_sample_origin = ","
                            End If
                            If My.Settings.general_delimeter.Contains("English") Then
                                delimited_sample = ","
                                delimited_sample_origin = "."
                            End If
                            If delimited_sample <> "" Then
                                ct = ct.Replace(delimited_sample, delimited_sample_origin)
                            End If

                            global_codigoid = global_codigoid + 1
                            sampleAM.AddData(global_codigoid, ct, ct, 0, 0, ct = "999", ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")
                            sampleTargetAM.Add(sampleAM)
                            hashassay_s.Add(targetname, sampleTargetAM)

                            HashAssay.Add(assayname, hashassay_s)

                            HashAssayPropierties.Add(assayname, New AssayProperties)

                            tbData.Rows.Add(New String() {assayname})
                        End If
                    End If


                Loop

                ' A file counts as imported once its first line matched, even if no data row
                ' followed.
                If detectProduct Then
                    fileImported = True
                    rowAdded = rowAdded + vbNewLine + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1)
                Else
                    MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                    MsgBox("File is not valid or is corrupted:" + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Information)
                End If

            Catch ex As Exception
                ' Any exception from reading lands here, including one from a line too short for
                ' column 22; rows already added from this file are kept.
                MsgBoxUtil.HackMessageBox(New String() {"Yes", "No", "Cancel"})
                MsgBox("File is not valid file or is corrupted: " + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Exclamation)


            Finally

                FileClose(fichero)

            End Try


        Next

        ' As in the generic import, the sort and reload run once and only when some file was
        ' imported.
        If fileImported Then
            tbData.Sort(tbData.Columns(posColumnaAssayName), System.ComponentModel.ListSortDirection.Ascending)
            loadBoxAssay()

            MsgBoxUtil.HackMessageBox(New String() {"Ok"})
            MsgBox("Files imported:" + vbNewLine + rowAdded, MsgBoxStyle.Information)

        End If

    End Sub

    ''' <summary>
    ''' Compares cells as text for columns that can be sorted; columns marked NotSortable are left
    ''' alone.
    ''' </summary>
    Private Sub tbSample_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles tbSample.SortCompare

        If (e.Column.SortMode = DataGridViewColumnSortMode.NotSortable) Then

        Else

            ' With a missing value Handled stays False, so the grid falls back to its own
            ' comparison for that pair.
            If (IsNothing(e.CellValue1) Or (IsNothing(e.CellValue2))) Then

                Return

            End If

            ' String.Compare is a culture-aware text comparison, not a numeric one: "10" sorts
            ' before "9" and "24.5" before "3".
            e.SortResult = [String].Compare(e.CellValue1.ToString(), e.CellValue2.ToString())

            ' Handled = True makes the grid use SortResult instead of its default comparison.
            e.Handled = True

        End If

    End Sub


    Private Sub DataAnalysisGeneExpressionManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataAnalysisGeneExpressionManualToolStripMenuItem.Click
        Try
            ' The manual is a byte array resource written out as a PDF file.
            Dim Pdf = My.Resources.User_Manual_v1
            Dim Path = System.IO.Path.GetTempPath()

            ' GetTempPath ends with a directory separator, so appending the name gives a full
            ' path; FileMode.Create overwrites a copy left by an earlier run.
            Path &= "usermanual.pdf"

            Using Exe As New IO.FileStream(Path, IO.FileMode.Create)

                Exe.Write(Pdf, 0, Pdf.Length)

            End Using

            ' Process.Start opens the PDF with the program Windows associates with .pdf files. Under
            ' Mono on Linux it does not open documents, so the PDF is handed to xdg-open there.
            If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", Path) Else Process.Start(Path)


        Catch ex As Exception
            ' Fallback: writes the manual into the current working directory under a relative name
            ' and opens it without the platform check.
            Try
                Dim Pdf = My.Resources.User_Manual_v1
                Using Exe As New IO.FileStream("usermanual.pdf", IO.FileMode.Create)

                    Exe.Write(Pdf, 0, Pdf.Length)

                End Using


                Process.Start("usermanual.pdf")
            Catch ex2 As Exception
                ' Only a failure of this second attempt is shown to the user.
                MsgBox(ex2.Message, MsgBoxStyle.Exclamation)
            End Try
        End Try

    End Sub

    Private Sub ContactUsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows the contact form modally.
        FormContactUs.ShowDialog()

    End Sub

    ''' <summary>
    ''' Two menu entries each open the ChartData dialog, and two others each open ChartGroup.
    ''' </summary>
    Private Sub DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DToolStripMenuItem.Click
        ChartData.ShowDialog()
    End Sub

    Private Sub NQPlotByGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NQPlotByGroupToolStripMenuItem.Click
        ChartGroup.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ChartData.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ChartGroup.ShowDialog()
    End Sub

    Private Sub FluidigmCsvFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FluidigmCsvFileToolStripMenuItem.Click
        Dim frmimportFluidigm As New FormImportFluigdim
        frmimportFluidigm.ShowDialog()
        ' importFiles runs only if the dialog was confirmed, with readFluidigmFile as the reader
        ' for each file.
        If frmimportFluidigm.estadoimportacion Then importFiles(frmimportFluidigm.lista, AddressOf readFluidigmFile)
    End Sub

    Private Sub SDSTxtFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDSTxtFileToolStripMenuItem.Click
        Dim frmimportSDS As New FormImportSDS
        frmimportSDS.ShowDialog()
        ' Same pattern with readSDSFile as the reader.
        If frmimportSDS.estadoimportacion Then importFiles(frmimportSDS.lista, AddressOf readSDSFile)
    End Sub

    ''' <summary>
    ''' Imports each file of an import form's list with the reader of its format. Each file gets its
    ''' own Try, so a bad file is reported and skipped while the others still import.
    ''' </summary>
    Friend Sub importFiles(ByVal lista As Hashtable, ByVal readFile As Func(Of Integer, String, Boolean))
        Dim fileImported As Boolean = False
        Dim rowAdded As String = ""
        For Each codigoid As Integer In lista.Keys
            Dim ficheroin As String = lista(codigoid)
            ' The file number is taken before Try so Finally can close it, and opening inside Try
            ' sends a missing or locked file to the Catch block.
            Dim fichero As Integer = FreeFile()
            Try
                FileOpen(fichero, ficheroin, OpenMode.Input)
                ' The reader returns False when its header never appeared; in that case and on an
                ' exception, rows it already passed to addImportedCt stay loaded.
                If readFile(fichero, ficheroin) Then
                    fileImported = True
                    rowAdded = rowAdded + vbNewLine + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1)
                Else
                    MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                    MsgBox("File is not valid or is corrupted:" + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Information)
                End If
            Catch ex As Exception
                MsgBoxUtil.HackMessageBox(New String() {"Ok", "No", "Cancel"})
                MsgBox("File is not valid or is corrupted: " + ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), MsgBoxStyle.Exclamation)
            Finally
                FileClose(fichero)
            End Try
        Next

        ' Sorting and reloading happen once after every file, only if one was imported.
        If fileImported Then
            tbData.Sort(tbData.Columns(posColumnaAssayName), System.ComponentModel.ListSortDirection.Ascending)
            loadBoxAssay()

            MsgBoxUtil.HackMessageBox(New String() {"Ok"})
            MsgBox("Files imported:" + vbNewLine + rowAdded, MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Fluidigm csv: ';' fields. The data are the lines after the one whose first field is ID, with
    ''' the sample in field 1, the assay (detector) in field 4 and the Ct in field 6, 999 where there
    ''' was no call. Returns whether the ID line was found.
    ''' </summary>
    Friend Function readFluidigmFile(ByVal fichero As Integer, ByVal ficheroin As String) As Boolean
        Dim detectHeader As Boolean = False
        ' Lines before the ID line are ignored. Blank lines after it are skipped, and a data line
        ' with fewer than seven fields throws to importFiles.
        Do While Not EOF(fichero)
            Dim valores As String = LineInput(fichero)
            Dim targets As String() = valores.Split(";"c)
            ' A second ID line only sets the flag again and is not read as data.
            If targets(0) = "ID" Then
                detectHeader = True
            ElseIf detectHeader And valores.Trim <> "" Then
                ' The argument order is assay, target, Ct, so field 4 is the assay and field 1 the
                ' target.
                addImportedCt(targets(4), targets(1), targets(6), ficheroin)
            End If
        Loop
        Return detectHeader
    End Function

    ''' <summary>
    ''' SDS txt: tab-separated, under a header line that starts with Well and names the columns
    ''' Sample Name, Detector Name and Ct; a Ct of Undetermined counts as 999. Returns whether the
    ''' header was found.
    ''' </summary>
    Friend Function readSDSFile(ByVal fichero As Integer, ByVal ficheroin As String) As Boolean
        Dim header As String() = Nothing
        Do While Not EOF(fichero)
            Dim valores As String = LineInput(fichero)
            ' Chr(9) is the tab character.
            Dim fields As String() = valores.Split(Chr(9))
            If header Is Nothing Then
                ' Header names are trimmed so Array.IndexOf matches them exactly; data fields are
                ' not trimmed.
                If fields(0).Trim = "Well" Then header = fields.Select(Function(f) f.Trim).ToArray()
            ElseIf valores.Trim <> "" Then
                ' If the header lacks one of the three columns, IndexOf gives -1 and the indexing
                ' throws, which importFiles reports as a bad file; a line shorter than the header
                ' throws the same way.
                Dim ct As String = fields(Array.IndexOf(header, "Ct"))
                ' 999 is the value addImportedCt treats as undetermined.
                If ct = "Undetermined" Then ct = "999"
                addImportedCt(fields(Array.IndexOf(header, "Detector Name")), fields(Array.IndexOf(header, "Sample Name")), ct, ficheroin)
            End If
        Loop
        ' True once the Well line has been seen, even if no data followed it.
        Return header IsNot Nothing
    End Function

    ''' <summary>
    ''' Adds one imported well as the Generic and OpenArray imports do: the decimal separator
    ''' setting applied to the Ct, a new assay entered in HashAssay, HashAssayPropierties and tbData
    ''' together, a Ct of 999 kept only as a target's first entry, and the running average.
    ''' </summary>
    Private Sub addImportedCt(ByVal assayname As String, ByVal targetname As String, ByVal ct As String, ByVal ficheroin As String)
        ' Both replacements run in turn. With both words in the setting, 24.5 goes to 24,5 and
        ' back to 24.5, and 24,5 becomes 24.5, so the result uses a point, the same as in the
        ' inline imports.
        If My.Settings.general_delimeter.Contains("Other") Then ct = ct.Replace(".", ",")
        If My.Settings.general_delimeter.Contains("English") Then ct = ct.Replace(",", ".")

        ' A new assay gets its table, properties and tbData row even when its first Ct is 999.
        If Not HashAssay.ContainsKey(assayname) Then
            HashAssay.Add(assayname, New Hashtable)
            HashAssayPropierties.Add(assayname, New AssayProperties)
            tbData.Rows.Add(New String() {assayname})
        End If
        Dim tablax As Hashtable = HashAssay.Item(assayname)
        'it was a undetermined triplicate
        If tablax.ContainsKey(targetname) And ct = "999" Then Exit Sub

        Dim sampleAM As New Sample
        global_codigoid = global_codigoid + 1
        ' The sixth argument can only be True here for a target's first entry, since later 999
        ' values left above.
        sampleAM.AddData(global_codigoid, ct, ct, 0, 0, ct = "999", ficheroin.Substring(ficheroin.LastIndexOf("\") + 1), "")
        If Not tablax.ContainsKey(targetname) Then
            ' A target's first entry needs no averaging, so the routine returns once its list is
            ' created.
            tablax.Add(targetname, New ArrayList From {sampleAM})
            Exit Sub
        End If

        Dim sampleTargetAM As ArrayList = tablax(targetname)
        sampleTargetAM.Add(sampleAM)
        ' Recomputes the target's mean as the inline imports do. After entries 24 and 26, both
        ' hold 25; adding 28 gives (25 + 25 + 28) / 3 = 26, the mean of 24, 26 and 28.
        Dim Average = 0.0
        For Each sampleA As Sample In sampleTargetAM
            If Not sampleA.Omit Then Average = Average + sampleA.Average
        Next
        Average = Average / sampleTargetAM.Cast(Of Sample).Count(Function(sampleA) Not sampleA.Omit)
        For Each sampleA As Sample In sampleTargetAM
            sampleA.Average = Average
        Next
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no assays loaded the form closes without asking.
        If HashAssay.Count = 0 Then Exit Sub

        MsgBoxUtil.HackMessageBox(New String() {"Yes", "No", "Cancel"})
        Dim ans As Integer = MsgBox("Do you want to close the program? Save your data before!", vbYesNo + MsgBoxStyle.Question, "WARNING")
        ' Any answer other than Yes, including closing the box, cancels the close.
        If ans <> vbYes Then e.Cancel = True
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close raises FormClosing, so the same confirmation applies here.
        Me.Close()
    End Sub

    Private Sub AboutDataAnalysisGeneExpressionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutDataAnalysisGeneExpressionToolStripMenuItem.Click
        MsgBoxUtil.HackMessageBox(New String() {"Ok"})
        ' Product name and version come from the assembly information.
        MsgBox(My.Application.Info.ProductName & vbNewLine & String.Format("Version {0}", My.Application.Info.Version.ToString), MsgBoxStyle.Information, "About")
    End Sub
End Class
