Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>The jobs of the Tools, Charts and Help menus.</summary>
Public Class ToolJobTests

    <Fact>
    Public Sub TheDecimalSeparatorSettingIsKeptAndReadsImportedCts()
        Run(Sub()
                ' Declared outside Try so the Finally block can reapply the culture on the same
                ' window.
                Dim frm As Form1 = MainWindow()
                Try
                    ' Answers are queued before the menu click because the settings dialog is
                    ' modal and PerformClick returns only after it closes.
                    Answer(Sub(f)
                               CType(f, FormSettings).cDelimeter.SelectedIndex = 1
                               Click("Accept")(f)
                           End Sub)
                    frm.OptionsToolStripMenuItem.PerformClick()
                    ' Index 1 of the separator list is stored as this setting text, and the
                    ' thread's culture switches to a comma decimal separator.
                    Assert.Equal("Other Languages ( , )", Global.DataAnaysisGeneExpression.My.Settings.general_delimeter)
                    Assert.Equal(",", Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                    Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "dag-tests", "comma.csv")
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
                    ' One header and one semicolon-separated row for assay GAPDH and sample S1,
                    ' with the Ct written 24.5 using a dot although the culture now expects a
                    ' comma.
                    IO.File.WriteAllLines(path, {"ID;Name", "A01;S1;U;1;GAPDH;T;24.5;Pass"})
                    ' The import shows one dialog, answered Ok; any further dialog would be closed
                    ' and counted as unexpected.
                    Answer(Click("Ok"))
                    frm.importFiles(New Hashtable From {{1, path}}, AddressOf frm.readFluidigmFile)
                    Assert.Equal(24.5, Replicates("GAPDH", "S1").Single().Ct)
                Finally
                    ' My.Settings.Save keeps the choice beyond this run, so the dot setting is
                    ' saved back and the culture reapplied, or later tests would parse numbers
                    ' with a comma.
                    Global.DataAnaysisGeneExpression.My.Settings.general_delimeter = "English  ( . )"
                    Global.DataAnaysisGeneExpression.My.Settings.Save()
                    frm.updateCulture()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub GeneStabilityShowsEqualMValuesForTwoControlsAndTheirCts()
        Run(Sub()
                Dim seen As New List(Of String)
                Answer(Click("OK", seen))
                ' MainWindow empties the data first, so the menu only reports that there is none.
                MainWindow().FindControlGenestabilityToolStripMenuItem.PerformClick()
                Assert.Contains("No data", seen.Single())
                Dim frm As Form1 = WithExample()
                Dim values As New List(Of Double)
                Dim lines As Integer = 0
                Answer(Sub(f)
                           Dim stability As FormGeneStability = CType(f, FormGeneStability)
                           ' Row 0 holds one value per control, read from the ACTB and GAPDH
                           ' columns.
                           values.AddRange({CDbl(stability.tbData.Rows(0).Cells("ACTB").Value), CDbl(stability.tbData.Rows(0).Cells("GAPDH").Value)})
                           ' Counts line series with 12 points each, and the example gives two.
                           lines = stability.chartData.Series.Where(Function(s) s.ChartType = SeriesChartType.Line AndAlso s.Points.Count = 12).Count()
                           f.Close()
                       End Sub)
                frm.FindControlGenestabilityToolStripMenuItem.PerformClick()
                Assert.True(values(0) > 0)
                ' With only two controls, both get the same positive value.
                Assert.Equal(values(0), values(1), 9)
                Assert.Equal(2, lines)

                ' Equal totals of kept wells, but one fewer in S1 for ACTB and in S2 for GAPDH.
                Replicates("ACTB", "S1")(0).Omit = True
                Replicates("GAPDH", "S2")(0).Omit = True
                seen.Clear()
                values.Clear()
                ' Answers are taken in the order the dialogs open: first the warning box, then the
                ' stability form.
                Answer(Click("OK", seen), Sub(f)
                                              values.Add(CDbl(CType(f, FormGeneStability).tbData.Rows(0).Cells("ACTB").Value))
                                              f.Close()
                                          End Sub)
                frm.FindControlGenestabilityToolStripMenuItem.PerformClick()
                ' Unequal counts per sample bring the warning, and the form still opens, with 0
                ' for ACTB.
                Assert.Contains("number of samples is different", seen.Single())
                Assert.Equal(0.0, values.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub CoefficientOfVariationListsUnknownsFromTwoFiles()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim rows As New List(Of Object())
                Answer(Sub(f)
                           Dim cv As FormCVGene = CType(f, FormCVGene)
                           ' Choosing IL6 refills tblCV before its rows are read.
                           cv.cbo_assay.SelectedItem = "IL6"
                           rows.AddRange(cv.tblCV.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray()))
                           f.Close()
                       End Sub)
                frm.CoeficientOfVariationToolStripMenuItem.PerformClick()
                ' There is one row per unknown sample, S1 to S4 in order.
                Assert.Equal({"S1", "S2", "S3", "S4"}, rows.Select(Function(r) CStr(r(0))))
                Dim cts = Replicates("IL6", "S3").Select(Function(s) s.Ct).ToList()
                ' Row 2 is S3. Column 1 is its mean Ct, and column 3 is column 2 over column 1 as
                ' a percentage.
                Assert.Equal(cts.Average(), CDbl(rows(2)(1)), 9)
                Assert.Equal(CDbl(rows(2)(2)) / CDbl(rows(2)(1)) * 100, CDbl(rows(2)(3)), 9)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheNqChartDrawsBothModesAndScalesAndExportsAnImage()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "dag-tests", "nq.png")
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
                ' Deleting an old image means only this run's export can pass the format check.
                ' The folder is created just before because File.Delete throws when it is missing.
                IO.File.Delete(path)
                Dim bySample, byAssay As String()
                Dim logValue As Double
                Answer(Sub(f)
                           Dim chart As ChartData = CType(f, ChartData)
                           bySample = chart.Chart1.Series.Select(Function(s) s.Name).ToArray()
                           ' Series are first named by sample. Index 1 renames them by assay, and
                           ' cmbModeLog index 2 then draws log10 of the normalised quantity.
                           chart.cmbMode.SelectedIndex = 1
                           byAssay = chart.Chart1.Series.Select(Function(s) s.Name).ToArray()
                           chart.cmbModeLog.SelectedIndex = 2
                           logValue = chart.Chart1.Series("IL6").Points.First(Function(p) p.AxisLabel = "S3").YValues(0)
                           ' Queued inside the chart's answer because the save dialog opens only
                           ' when Button1 is pressed. The timer started afresh in each tick
                           ' answers it.
                           Answer(Sub(d)
                                      ' Picks entry 3 of the save dialog's five-entry drop-down
                                      ' list, and the file read back must be a PNG.
                                      Controls(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList AndAlso c.Items.Count = 5).SelectedIndex = 3
                                      TypeIn(path, "Save")(d)
                                  End Sub)
                           chart.Button1.PerformClick()
                           f.Close()
                       End Sub)
                frm.DToolStripMenuItem.PerformClick()
                Assert.Equal({"S1", "S2", "S3", "S4"}, bySample)
                ' Sorted because the assay series come in no fixed order.
                Assert.Equal({"IL6", "TNF"}, byAssay.OrderBy(Function(n) n))
                Assert.Equal(Math.Log10(Replicates("IL6", "S3")(0).NormalizedQuantity), logValue, 9)
                ' Using releases the file once its format has been checked.
                Using image As New Drawing.Bitmap(path)
                    Assert.Equal(Drawing.Imaging.ImageFormat.Png.Guid, image.RawFormat.Guid)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TheNqChartLeavesOutWhatALogCannotTakeAndDrawsEqualValues()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ' A target with no standards has no curve of its own, so its unknowns keep quantity 0.
                Dim und As New Hashtable
                For Each name As String In {"S1", "S2"}
                    Dim well As New Sample
                    well.AddData(0, 25, 25, "Unknown", 0, False, "plate1.csv", "")
                    und.Add(name, New ArrayList From {well})
                Next
                ' Added straight to the tables after the example loads, beside IL6 and TNF.
                HashAssay.Add("UND", und)
                HashAssayPropierties.Add("UND", New AssayProperties With {.type = "Target"})
                Dim logLabels, linear As String()
                Answer(Sub(f)
                           Dim chart As ChartData = CType(f, ChartData)
                           ' In log mode the 0 quantities of UND are not drawn, so only the IL6
                           ' and TNF labels remain.
                           chart.cmbModeLog.SelectedIndex = 2
                           logLabels = chart.Chart1.Series.SelectMany(Function(s) s.Points).Select(Function(p) p.AxisLabel).Distinct().ToArray()
                           ' Only UND left: every value is 0.
                           CType(HashAssayPropierties("IL6"), AssayProperties).type = "Selected Control"
                           CType(HashAssayPropierties("TNF"), AssayProperties).type = "Selected Control"
                           ' Back in linear mode both UND points are drawn, at 0, even though the
                           ' value range is zero.
                           chart.cmbModeLog.SelectedIndex = 0
                           linear = chart.Chart1.Series.SelectMany(Function(s) s.Points).Select(Function(p) p.AxisLabel & "=" & p.YValues(0)).ToArray()
                           f.Close()
                       End Sub)
                frm.DToolStripMenuItem.PerformClick()
                ' The chart leaves UND's quantity at 0.
                Assert.Equal(0.0, Replicates("UND", "S1")(0).Quantity)
                Assert.Equal({"IL6", "TNF"}, logLabels.OrderBy(Function(l) l))
                Assert.Equal({"UND=0", "UND=0"}, linear)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheNqChartByGroupDrawsOneSeriesPerGroupAndSaysWhenThereAreNone()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim groups As String() = Nothing
                Answer(Sub(f)
                           groups = CType(f, ChartGroup).Chart1.Series.Select(Function(s) s.Name).ToArray()
                           f.Close()
                       End Sub)
                frm.NQPlotByGroupToolStripMenuItem.PerformClick()
                ' The example's wells carry the groups Control and Treated, one series each.
                Assert.Equal({"Control", "Treated"}, groups.OrderBy(Function(g) g))

                ' One group and one target give one value, so the value range is zero.
                CType(HashAssayPropierties("TNF"), AssayProperties).type = "Selected Control"
                For Each replicas As ArrayList In CType(HashAssay("IL6"), Hashtable).Values
                    For Each s As Sample In replicas
                        ' Only wells already in a group are moved, so ungrouped wells stay out of
                        ' the chart.
                        If s.group <> "" Then s.group = "Control"
                    Next
                Next
                Dim points As Integer
                Answer(Sub(f)
                           points = CType(f, ChartGroup).Chart1.Series.Single().Points.Count
                           f.Close()
                       End Sub)
                frm.NQPlotByGroupToolStripMenuItem.PerformClick()
                Assert.Equal(1, points)

                ' With every group cleared, the other group menu item reports that none are set.
                For Each assay As Hashtable In HashAssay.Values
                    For Each replicas As ArrayList In assay.Values
                        For Each s As Sample In replicas
                            s.group = ""
                        Next
                    Next
                Next
                Dim seen As New List(Of String)
                ' The extra Close answer covers a chart form opening after the message. Run clears
                ' unused answers when the body ends.
                Answer(Click("OK", seen), Sub(f) f.Close())
                frm.ToolStripMenuItem2.PerformClick()
                Assert.Contains("Not groups specified!", seen.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub TheManualIsWrittenToTheTempFolder()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' The manual resource is written to the temp folder as usermanual.pdf. Deleting it
                ' first makes the byte comparison see this run's file.
                Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "usermanual.pdf")
                IO.File.Delete(path)
                frm.DataAnalysisGeneExpressionManualToolStripMenuItem.PerformClick()
                Assert.Equal(Global.DataAnaysisGeneExpression.My.Resources.Resources.User_Manual_v1, IO.File.ReadAllBytes(path))
                ' The first four bytes must be the PDF signature.
                Assert.StartsWith("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(path), 0, 4))
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductAndVersionUnderTheCaptionsPassed()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                Dim seen As New List(Of String)
                Dim captions As String() = Nothing
                Answer(Sub(f)
                           ' Pumps messages for about 100 ms so the message box's own timer has
                           ' set its button captions before they are read.
                           For i As Integer = 1 To 10
                               Application.DoEvents()
                               Threading.Thread.Sleep(10)
                           Next
                           ' Only visible buttons count, and exactly one, Ok, is expected.
                           captions = Controls(f).OfType(Of Button)().Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray()
                           Click("Ok", seen)(f)
                       End Sub)
                frm.AboutDataAnalysisGeneExpressionToolStripMenuItem.PerformClick()
                ' The text Said reads from the box's string fields names the product and its
                ' version.
                Assert.Contains("Data Analysis Gene Expression", seen.Single())
                Assert.Contains("Version 1.0.0.0", seen.Single())
                Assert.Equal({"Ok"}, captions)
            End Sub)
    End Sub
End Class
