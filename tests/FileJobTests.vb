Imports System.IO

''' <summary>The jobs that read and write files: projects, the export and the four imports.</summary>
Public Class FileJobTests

    ''' <summary>
    ''' Gives a path under a dag-tests folder in the system temp directory, creating that folder and
    ''' deleting any file left from an earlier run. The file is written only when lines are given,
    ''' so a call with no lines returns the path of a file that does not exist yet, which the save
    ''' and export tests then expect the program to create.
    ''' </summary>
    Private Shared Function TempFile(ByVal name As String, ByVal ParamArray lines As String()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "dag-tests", name)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        If IO.File.Exists(path) Then IO.File.Delete(path)
        If lines.Length > 0 Then IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    ''' <summary>An import form given these files, then closed with the button of this caption.</summary>
    Private Shared Function ImportForm(ByVal caption As String, ByVal ParamArray files As String()) As Action(Of Form)
        Return Sub(frm)
                   ' The form's file list is read by reflection from its field named lista;
                   ' GetField with no binding flags finds it only as a public instance field.
                   ' Files are keyed from 1 in the order given, so ImportForm("Import", a, b) adds
                   ' 1 to a and 2 to b before the button of that caption is clicked.
                   Dim lista As Hashtable = CType(frm.GetType().GetField("lista").GetValue(frm), Hashtable)
                   For i As Integer = 0 To files.Length - 1
                       lista.Add(i + 1, files(i))
                   Next
                   Click(caption)(frm)
               End Sub
    End Function

    <Fact>
    Public Sub SavingThenOpeningAProjectGivesBackItsAssaysAndSamples()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ' One TNF S1 replicate is omitted before saving so the reopened project can be
                ' checked to hold exactly that one omission, asserted below as a count of 1.
                Replicates("TNF", "S1")(0).Omit = True
                Dim path As String = TempFile("project.dag")
                ' The answers are queued before the menu click that raises the dialogs: the path
                ' typed into the Save dialog, then Ok for the message that follows.
                Answer(TypeIn(path, "Save"), Click("Ok"))
                frm.SaveAsToolStripMenuItem.PerformClick()
                ' The second line holds the same fixed marker that the hand-written project in the
                ' next test carries after its title line, so this shows the file was written in
                ' the project layout.
                Assert.Equal("24062012", IO.File.ReadAllLines(path)(1))

                ' Yes answers the question asked by New, which empties the loaded data, so the
                ' assertions after Open can pass only from what was read back from the file.
                Answer(Click("Yes"))
                frm.NewToolStripMenuItem.PerformClick()
                Answer(TypeIn(path, "Open"))
                frm.OpenProjectToolStripMenuItem.PerformClick()
                Assert.Equal({"ACTB", "GAPDH", "IL6", "TNF"}, frm.tbData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                Assert.Equal("Target", CType(HashAssayPropierties("IL6"), AssayProperties).type)
                ' The NTC well with no Ct comes back as 999, the value an undetermined Ct is held
                ' as; the SDS test below turns the text Undetermined into 999 too.
                Assert.Equal(999.0, Replicates("IL6", "NTC").Single().Ct)
                Assert.Equal(1, Replicates("TNF", "S1").Where(Function(s) s.Omit).Count())
                Assert.Equal(100.0, Replicates("ACTB", "Std3")(0).Quantity)
                Assert.Equal("Control", Replicates("GAPDH", "S2")(2).group)
                ' The window caption ends with the name of the opened file.
                Assert.EndsWith("project.dag", frm.Text)

                ' After New, Save asks for a name and the opened file stays as it was.
                Dim saved As String = IO.File.ReadAllText(path)
                Dim seen As New List(Of String)
                ' Yes again answers New; the Save button then opens a dialog whose text, collected
                ' into seen, must start with Save As, and Cancel leaves it without writing.
                Answer(Click("Yes"), Click("Cancel", seen))
                frm.NewToolStripMenuItem.PerformClick()
                frm.ToolStripButton3.PerformClick()
                Assert.StartsWith("Save As", seen.Single())
                Assert.Equal(saved, IO.File.ReadAllText(path))
            End Sub)
    End Sub

    <Fact>
    Public Sub OpeningAProjectReadsAShortRowAndLeavesAFirstUndeterminedWellOutOfTheAverage()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' The file has the project layout: a title line, the fixed marker, a blank line,
                ' the column header, then one semicolon row per well. The last row stops after
                ' QUANTITY, leaving out OMIT, FILEIMPORTED and GROUP, and must still be read.
                Dim path As String = TempFile("short.dag", "Data Analysis Gene Expression 1.0.0.0", "24062012", "", "ID;ASSAY;ASSAYTYPE;SAMPLE;CT;AVERAGE;TYPE;QUANTITY;OMIT;FILEIMPORTED;GROUP",
                    "1;UND;Target;S1;Undetermined;0;Unknown;0;False;plate1.csv;", "1;UND;Target;S1;25;25;Unknown;0;False;plate1.csv;", "1;UND;Target;S1;26;26;Unknown;0;False;plate1.csv;",
                    "1;UND;Target;S2;Undetermined;0;Unknown;0;False;plate1.csv;", "1;UND;Target;S2;28;28;Unknown;0;False;plate1.csv;", "1;UND;Target;S3;27;27;Unknown;0")
                Answer(TypeIn(path, "Open"))
                frm.OpenProjectToolStripMenuItem.PerformClick()
                Assert.Equal(27.0, Replicates("UND", "S3").Single().Ct)
                ' S1 has an Undetermined first well, then 25 and 26, so the average on the second
                ' replicate is (25 + 26) / 2 = 25.5 and the undetermined well stays out of it.
                Assert.Equal(25.5, Replicates("UND", "S1")(1).Average, 6)
                Assert.Equal(28.0, Replicates("UND", "S2")(1).Average, 6)
                ' The file stores False in OMIT for S2's Undetermined well, yet it must come back
                ' omitted, so opening sets the omission itself; the average of 28 comes from the
                ' one Ct left.
                Assert.True(Replicates("UND", "S2")(0).Omit)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesOneLinePerKeptUnknownWell()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ' Omitting this IL6 S1 well should drop exactly its line from the export.
                Replicates("IL6", "S1")(0).Omit = True
                Dim project As String = TempFile("exported.dag")
                Answer(TypeIn(project, "Save"), Click("Ok"))
                ' The project is saved first so the window has a project file of its own; the Save
                ' click further down then shows whether the export took over that file name.
                frm.SaveAsToolStripMenuItem.PerformClick()
                Dim path As String = TempFile("results.txt")
                Answer(TypeIn(path, "Save"))
                frm.TxtToolStripMenuItem.PerformClick()

                ' Save after the export writes the project, not the export.
                IO.File.Delete(project)
                ' Only Ok is queued: with a known project path Save asks for no file, and deleting
                ' the file first makes the next assertion prove it was written anew.
                Answer(Click("Ok"))
                frm.ToolStripButton3.PerformClick()
                Assert.Equal("24062012", IO.File.ReadAllLines(project)(1))
                Dim lines As String() = IO.File.ReadAllLines(path)
                Assert.StartsWith("Data Analysis Gene Expression", lines(0))
                Assert.StartsWith("ID;ASSAY;ASSAYTYPE;SAMPLE;CT", lines(1))
                ' Two header lines are skipped; the 47 lines left are one per Unknown well that is
                ' not omitted.
                Assert.Equal(47, lines.Length - 2)
                ' Field index 6 is TYPE in the header line, so every data line must be an Unknown
                ' well: standards and NTC wells are left out.
                Assert.All(lines.Skip(2), Sub(l) Assert.Equal("Unknown", l.Split(";"c)(6)))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheGenericSampleModelIsSavedAndImported()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                Dim model As String = TempFile("model.txt")
                ' The second file holds 999 then 29 for TP53 S2, the same undetermined-first shape
                ' as the project test.
                Dim undetermined As String = TempFile("undetermined.txt", "ASSAY;SAMPLENAME;CT", "TP53;S2;999", "TP53;S2;29")
                ' The handler works on the import form while it is open: answers for the Save
                ' dialog and the Yes after it are queued before Download sample model is clicked,
                ' as that button raises them; then Ok is queued for the message after importing,
                ' and both the saved model and the second file are handed to the form.
                Answer(Sub(f)
                           Answer(TypeIn(model, "Save"), Click("Yes"))
                           Click("Download sample model")(f)
                           Answer(Click("Ok"))
                           ImportForm("Import", model, undetermined)(f)
                       End Sub)
                frm.GenericFileToolStripMenuItem.PerformClick()
                ' The downloaded model starts with the same ASSAY;SAMPLENAME;CT header that the
                ' generic import reads.
                Assert.Equal("ASSAY;SAMPLENAME;CT", IO.File.ReadAllLines(model)(0))
                Assert.Equal({"GeneA", "GeneB", "TP53"}, frm.tbData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                Assert.Equal(1, Replicates("GeneB", "Sample2").Count)
                ' TP53 S2's 999 comes first, so that well is omitted and the second well's average
                ' is 29 alone.
                Assert.True(Replicates("TP53", "S2")(0).Omit)
                Assert.Equal(29.0, Replicates("TP53", "S2")(1).Average, 6)
                ' GeneA Sample1's two Cts in the model, 24.31 and 24.45, average to 24.38, kept on
                ' its second replicate.
                Assert.Equal((24.31 + 24.45) / 2, Replicates("GeneA", "Sample1")(1).Average, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenArrayFilesAreImported()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' Builds a 23-field semicolon row of filler x in which only index 5 (the assay),
                ' index 11 (the Ct) and index 22 (read as the sample, as the Replicates calls
                ' below show) carry data.
                Dim row = Function(assay As String, target As String, ct As String) String.Join(";", Enumerable.Range(0, 23).Select(Function(i) If(i = 5, assay, If(i = 22, target, If(i = 11, ct, "x")))))
                ' A product-name line naming OpenArray comes before the five data rows.
                Dim path As String = TempFile("openarray.csv", "VersionInfo.ProductName;OpenArray", row("Hs1", "A", "21.5"), row("Hs1", "A", "22.5"), row("Hs2", "A", "30.1"), row("Hs2", "B", "999"), row("Hs2", "B", "31"))
                Answer(ImportForm("Import", path), Click("Ok"))
                frm.OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem.PerformClick()
                ' Hs1 A: (21.5 + 22.5) / 2 = 22.
                Assert.Equal(22.0, Replicates("Hs1", "A")(0).Average, 6)
                Assert.Equal(30.1, Replicates("Hs2", "A").Single().Ct, 6)
                ' Hs2 B's 999 is its first well, so that well is omitted and 31 stands alone as
                ' the average.
                Assert.True(Replicates("Hs2", "B")(0).Omit)
                Assert.Equal(31.0, Replicates("Hs2", "B")(1).Average, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub FluidigmFilesAreImportedKeepingAnUndeterminedWellOnlyFirst()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' After the run-info and header lines each row holds an ID, the sample name, type
                ' and Rconc, then the assay name, type, the Ct value and a Pass or Fail call.
                Dim path As String = TempFile("fluidigm.csv", "Chip Run Info;x", "ID;Name;Type;Rconc;Name;Type;Value;Call",
                    "S01-A01;S1;U;1;GAPDH;T;20.5;Pass", "S01-A02;S1;U;1;GAPDH;T;21.5;Pass", "S01-A03;S1;U;1;GAPDH;T;999;Fail",
                    "S02-A01;S2;U;1;IL8;T;999;Fail", "S02-A02;S2;U;1;IL8;T;25.25;Pass")
                Answer(ImportForm("Import", path), Click("Ok"))
                frm.FluidigmCsvFileToolStripMenuItem.PerformClick()
                Assert.Equal({"GAPDH", "IL8"}, frm.tbData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                ' GAPDH S1's third well, 999 with Fail, is dropped entirely: only 20.5 and 21.5
                ' remain, averaging 21.
                Assert.Equal({20.5, 21.5}, Replicates("GAPDH", "S1").Select(Function(s) s.Ct))
                Assert.Equal(21.0, Replicates("GAPDH", "S1")(0).Average, 6)
                ' IL8 S2's 999 is its first well and is kept as a replicate, while 25.25 alone
                ' gives the average, so an undetermined well is kept only when it comes first.
                Assert.Equal({999.0, 25.25}, Replicates("IL8", "S2").Select(Function(s) s.Ct))
                Assert.Equal(25.25, Replicates("IL8", "S2")(1).Average, 6)
                ShowAssay(frm, "IL8")
                ' The kept row is found in the grid by its Ct text 25.25, and its average cell
                ' must show the same stored value.
                Dim kept As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(Form1.posColumnaCt).Value) = "25.25")
                Assert.Equal(25.25, CDbl(kept.Cells(Form1.posColumnaAverage).Value), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub SdsFilesAreImportedByTheirHeaderColumns()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                Dim t As String = vbTab
                ' Tab-separated, with a leading line starting with an asterisk and a header whose
                ' names tell the import where the sample, the detector (read as the assay) and the
                ' Ct are; the last entry puts an empty line at the end of the file.
                Dim path As String = TempFile("sds.txt", "* SDS export", "Well" & t & "Sample Name" & t & "Detector Name" & t & "Reporter" & t & "Task" & t & "Ct",
                    "1" & t & "S1" & t & "ACTB" & t & "FAM" & t & "Unknown" & t & "18.2", "2" & t & "S1" & t & "ACTB" & t & "FAM" & t & "Unknown" & t & "18.4",
                    "3" & t & "S2" & t & "MYC" & t & "FAM" & t & "Unknown" & t & "Undetermined", "4" & t & "S2" & t & "MYC" & t & "FAM" & t & "Unknown" & t & "Undetermined", "")
                Answer(ImportForm("Import", path), Click("Ok"))
                frm.SDSTxtFileToolStripMenuItem.PerformClick()
                ' ACTB S1: (18.2 + 18.4) / 2 = 18.3.
                Assert.Equal(18.3, Replicates("ACTB", "S1")(1).Average, 6)
                ' Two Undetermined MYC S2 wells give a single replicate, held as 999 and omitted.
                Assert.Equal(999.0, Replicates("MYC", "S2").Single().Ct)
                Assert.True(Replicates("MYC", "S2").Single().Omit)
            End Sub)
    End Sub

    <Fact>
    Public Sub AFileOfTheWrongFormatIsReportedAndCloseImportsNothing()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' A file in the generic layout, which neither the SDS nor the Fluidigm import
                ' accepts.
                Dim wrong As String = TempFile("wrong.txt", "ASSAY;SAMPLENAME;CT", "GeneA;S1;20")
                Dim seen As New List(Of String)
                ' Each menu click takes one import form and then one Ok for its message, so two
                ' pairs are queued in order and both messages land in seen.
                Answer(ImportForm("Import", wrong), Click("Ok", seen), ImportForm("Import", wrong), Click("Ok", seen))
                frm.SDSTxtFileToolStripMenuItem.PerformClick()
                frm.FluidigmCsvFileToolStripMenuItem.PerformClick()
                Assert.All(seen, Sub(m) Assert.Contains("File is not valid or is corrupted", m))
                Assert.Equal(2, seen.Count)

                ' Close leaves the generic import form with the file listed but not read, so no
                ' assay is loaded.
                Answer(ImportForm("Close", wrong))
                frm.GenericFileToolStripMenuItem.PerformClick()
                Assert.Equal(0, HashAssay.Count)
            End Sub)
    End Sub
End Class
