''' <summary>One short test for each job of the program, through its own window and code.</summary>
Public Class JobTests

    <Fact>
    Public Sub StartShowsGridsWithTheirColumnsAndTheChartSeries()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                ' The Form1.posColumna constants must each point at the designer column they are
                ' named after, since the other tests read and write cells through them.
                Assert.Equal(14, frm.tbSample.Columns.Count)
                Assert.Same(frm.colSampleName, frm.tbSample.Columns(Form1.posColumnaSampleName))
                Assert.Same(frm.colType, frm.tbSample.Columns(Form1.posColumnaType))
                Assert.Same(frm.colQuantity, frm.tbSample.Columns(Form1.posColumnaQuantity))
                Assert.Same(frm.colAritmeticalAverageQuantity, frm.tbSample.Columns(Form1.posColumnaAritmeticalAverageCtSelectedControl))
                Assert.Same(frm.colGroup, frm.tbSample.Columns(Form1.posColumnaGroup))
                Assert.Same(frm.colSelect, frm.tbSample.Columns(Form1.posColumnaOmit))
                Assert.Same(frm.colFileImported, frm.tbSample.Columns(Form1.posColumnaFileImported))
                ' The Id column stays hidden from the user; the tests read replicate Ids from cell
                ' 0 of a row.
                Assert.False(frm.tbSample.Columns(Form1.posColumnaId).Visible)
                Assert.Same(frm.colTypeAssay, frm.tbData.Columns(Form1.posColumnaAssayType))
                ' The chart starts with three series in this order, named as the later tests look
                ' them up.
                Assert.Equal({"Standard", "Linear regression", "Unknown"}, frm.Chart1.Series.Select(Function(s) s.Name))
                Assert.Equal("Data Analysis Gene Expression", frm.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExampleDataFillsAssaysTypesAndReplicates()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ' The grid lists the four example assays alphabetically.
                Assert.Equal({"ACTB", "GAPDH", "IL6", "TNF"}, frm.tbData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                Assert.Equal("Selected Control", CType(HashAssayPropierties("GAPDH"), AssayProperties).type)
                ' Row 3 is TNF, shown as Target in the type column.
                Assert.Equal("Target", frm.tbData.Rows(3).Cells(1).Value)
                ' HashAssay maps an assay to a Hashtable of its samples; TNF has 9.
                Assert.Equal(9, CType(HashAssay("TNF"), Hashtable).Count)
                Assert.Equal(3, Replicates("ACTB", "Std1").Count)
                ' IL6's NTC is a single well held as 999.
                Assert.Equal(999.0, Replicates("IL6", "NTC").Single().Ct)
                ' The combo's items are sorted before comparing, so only which assays it holds is
                ' checked, not their order.
                Assert.Equal({"ACTB", "GAPDH", "IL6", "TNF"}, frm.cboxy1.Items.Cast(Of String)().OrderBy(Function(a) a))
            End Sub)
    End Sub

    <Fact>
    Public Sub ShowingAnAssayFillsTheSampleGridTheChartAndTheCurveLabels()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "IL6")
                ' 28 rows = 15 standard wells + 12 unknown wells + the single NTC, matching the
                ' Standard and Unknown point counts below, so the omitted NTC is not plotted.
                Assert.Equal(28, frm.tbSample.Rows.Count)
                Assert.Equal(15, frm.Chart1.Series("Standard").Points.Count)
                Assert.Equal(12, frm.Chart1.Series("Unknown").Points.Count)
                ' The regression series gets one point per standard point, 15.
                Assert.Equal(15, frm.Chart1.Series("Linear regression").Points.Count)
                Assert.StartsWith("y= -3.3", frm.txtChart.Text)
                ' ChrW(178) is the superscript two of R squared.
                Assert.StartsWith("R" & ChrW(178) & "= 0.99", frm.txtChartR2.Text)
                ' By the common relation efficiency = 10^(-1/slope) - 1, a slope of -3.3 gives
                ' 10^0.303 - 1, about 1.01, consistent with the leading 1.
                Assert.StartsWith("PCR efficiency= 1", frm.txtCharteficiencia.Text)
                Dim ntc As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = "NTC")
                ' The well held as 999 is shown as the text Undetermined and is marked omitted.
                Assert.Equal("Undetermined", ntc.Cells(Form1.posColumnaCt).Value)
                Assert.True(CBool(ntc.Cells(Form1.posColumnaOmit).Value))
                Dim s3 As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "S3")
                ' The S3 row's average-quantity cell shows the AverageQuantity held on its
                ' replicate.
                Assert.Equal(Replicates("IL6", "S3")(0).AverageQuantity, CDbl(s3.Cells(Form1.posColumnaQuantityAverage).Value), 6)

                ' An assay with no standards left keeps no curve of the one shown before.
                For Each std As String In {"Std1", "Std2", "Std3", "Std4", "Std5"}
                    Replicates("TNF", std).ForEach(Sub(s) s.Omit = True)
                Next
                ShowAssay(frm, "TNF")
                Assert.Empty(frm.Chart1.Series("Linear regression").Points)
                ' Both label texts are joined so one check proves each is empty.
                Assert.Equal("", frm.txtChart.Text & frm.txtChartR2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAnsweredNoKeepsTheWindowOpen()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim seen As New List(Of String)
                ' No is queued before Exit; the single message seen must be the close question.
                Answer(Click("No", seen))
                frm.ExitToolStripMenuItem.PerformClick()
                Assert.Contains("Do you want to close", seen.Single())
                Assert.True(frm.Visible)
                Assert.False(frm.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingAnAssayTypeStoresIt()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ' Setting the cell value directly, without the editing control, is enough for the
                ' type to reach HashAssayPropierties.
                frm.tbData.Rows(0).Cells(Form1.posColumnaAssayType).Value = "Target"
                Assert.Equal("Target", CType(HashAssayPropierties("ACTB"), AssayProperties).type)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingASampleTypeSetsItInEveryAssay()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "TNF")
                Dim row As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "S2")
                frm.tbSample.CurrentCell = row.Cells(Form1.posColumnaType)
                frm.tbSample.BeginEdit(True)
                ' The type is picked through the combo box editing control as a user would;
                ' DoEvents then lets the window handle the messages queued by that choice before
                ' the checks.
                CType(frm.tbSample.EditingControl, ComboBox).SelectedItem = "NTC"
                Application.DoEvents()
                ' A sample's type is shared: choosing NTC for S2 while TNF is shown sets it on S2
                ' in all four assays.
                For Each assay As String In {"ACTB", "GAPDH", "IL6", "TNF"}
                    Assert.All(Replicates(assay, "S2"), Sub(s) Assert.Equal("NTC", s.Type))
                Next
                ' The TNF S2 wells hold a quantity of 0 once they are NTC.
                Assert.All(Replicates("TNF", "S2"), Sub(s) Assert.Equal(0.0, s.Quantity))
            End Sub)
    End Sub

    <Fact>
    Public Sub TypingAStandardQuantityStoresItAndANonNumberIsReportedAndCleared()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "ACTB")
                Dim row As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "Std3")
                frm.tbSample.CurrentCell = row.Cells(Form1.posColumnaQuantity)
                frm.tbSample.BeginEdit(True)
                frm.tbSample.EditingControl.Text = "250"
                frm.tbSample.EndEdit()
                ' 250 typed for ACTB Std3 is checked in GAPDH, since a standard's quantity is set
                ' by sample name across assays.
                Assert.All(Replicates("GAPDH", "Std3"), Sub(s) Assert.Equal(250.0, s.Quantity))

                ' Typed over a quantity the grid shows, as Return commits it.
                Dim seen As New List(Of String)
                ' OK answers the message for the non-number, whose text is collected in seen.
                Answer(Click("OK", seen))
                frm.tbSample.CurrentCell = row.Cells(Form1.posColumnaQuantity)
                frm.tbSample.BeginEdit(True)
                frm.tbSample.EditingControl.Text = "abc"
                frm.tbSample.EndEdit()
                Assert.Contains("Quantity Cell must be numeric: abc", seen.Single())
                ' The rejected text leaves the 250 stored before in place.
                Assert.All(Replicates("ACTB", "Std3"), Sub(s) Assert.Equal(250.0, s.Quantity))
            End Sub)
    End Sub

    <Fact>
    Public Sub OmittingAReplicateChangesItsSampleAverage()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "IL6")
                Dim row As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "S3")
                ' kept is the mean Ct of the other S3 wells, worked out before the click: for Cts
                ' 30, 31 and 32 with the first clicked it is (31 + 32) / 2 = 31.5.
                Dim kept = Replicates("IL6", "S3").Where(Function(s) s.Id <> CInt(row.Cells(0).Value)).Select(Function(s) s.Ct).Average()
                ' Raising OnCellContentClick on the omit cell acts as a click on its check box
                ' without the mouse.
                Raise(frm.tbSample, "OnCellContentClick", New DataGridViewCellEventArgs(Form1.posColumnaOmit, row.Index))
                Assert.True(CBool(row.Cells(Form1.posColumnaOmit).Value))
                Assert.True(Replicates("IL6", "S3").Single(Function(s) s.Id = CInt(row.Cells(0).Value)).Omit)
                ' The last S3 row stays kept and must show the new average.
                Dim other As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().Last(Function(r) CStr(r.Cells(1).Value) = "S3")
                Assert.Equal(kept, CDbl(other.Cells(Form1.posColumnaAverage).Value), 6)
                ' The omitted well leaves the Unknown series, so its 12 points become 11.
                Assert.Equal(11, frm.Chart1.Series("Unknown").Points.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub AGroupTypedOnAnUnknownSampleReachesEveryAssay()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "TNF")
                Dim row As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "S1")
                frm.tbSample.CurrentCell = row.Cells(Form1.posColumnaGroup)
                frm.tbSample.BeginEdit(True)
                frm.tbSample.EditingControl.Text = "Late"
                ' Typing alone commits nothing; the value is passed through Validate with Late,
                ' and that is where the group is stored.
                Validate(frm.tbSample, row.Cells(Form1.posColumnaGroup), "Late")
                ' A group set on an unknown sample in one assay applies to that sample in every
                ' assay.
                For Each assay As String In {"ACTB", "GAPDH", "IL6", "TNF"}
                    Assert.All(Replicates(assay, "S1"), Sub(s) Assert.Equal("Late", s.group))
                Next
                ' The new group is also added to the group column's list of choices.
                Assert.True(frm.colGroup.Items.Contains("Late"))
            End Sub)
    End Sub

    <Fact>
    Public Sub RenamingASampleMovesItAndWarnsOfAUsedName()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "TNF")
                Dim row As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(1).Value) = "S4")
                ' The row's Id is kept to follow the moved well after renaming.
                Dim id As Integer = CInt(row.Cells(0).Value)
                frm.tbSample.CurrentCell = row.Cells(1)
                Dim seen As New List(Of String)
                ' S1 is typed into the rename box, then Yes answers the warning that the name is
                ' already used.
                Answer(TypeIn("S1", "OK"), Click("Yes", seen))
                frm.RenameToolStripMenuItem.PerformClick()
                Assert.Contains("already used", seen.Single())
                ' One S4 well moves: S4 goes from 3 wells to 2 and S1 from 3 to 4, and S1 now
                ' holds the moved Id.
                Assert.Equal(2, Replicates("TNF", "S4").Count)
                Assert.Equal(4, Replicates("TNF", "S1").Count)
                Assert.Contains(id, Replicates("TNF", "S1").Select(Function(s) s.Id))
                ' The grid is refilled to show the 4 S1 rows.
                Assert.Equal(4, frm.tbSample.Rows.Cast(Of DataGridViewRow)().Count(Function(r) CStr(r.Cells(1).Value) = "S1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheRegressionLineFollowsItsCheckBox()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "GAPDH")
                ' Unchecking empties the regression series and checking again refills its 15
                ' points.
                frm.CheckBox1.Checked = False
                Assert.Empty(frm.Chart1.Series("Linear regression").Points)
                frm.CheckBox1.Checked = True
                Assert.Equal(15, frm.Chart1.Series("Linear regression").Points.Count)

                ' Standards of one quantity level give no finite line, and the chart still paints.
                For Each std As String In {"Std1", "Std2", "Std3", "Std4", "Std5"}
                    ' With every standard at quantity 1000, all x values of the fit are equal, so
                    ' the sum of (x - mean)^2 is 0 and a least-squares slope has no finite value.
                    Replicates("GAPDH", std).ForEach(Sub(s) s.Quantity = 1000)
                Next
                ShowAssay(frm, "GAPDH")
                ' Painting into a bitmap runs the chart's drawing code; the test passes if
                ' DrawToBitmap does not throw.
                Using picture As New Drawing.Bitmap(frm.Chart1.Width, frm.Chart1.Height)
                    frm.Chart1.DrawToBitmap(picture, New Drawing.Rectangle(0, 0, picture.Width, picture.Height))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ComparingTwoAssaysDrawsTheirCtDifferenceByQuantity()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "IL6")
                frm.cboxy1.SelectedItem = "IL6"
                ' The two combos pick the assays to compare, and Button2 redraws the chart from
                ' them.
                frm.cboxy2.SelectedItem = "ACTB"
                frm.Button2.PerformClick()
                Dim points = frm.Chart1.Series("Standard").Points
                ' The Standard series is reused with 5 points, one per standard sample rather than
                ' one per well.
                Assert.Equal(5, points.Count)
                Dim expected As Double = Replicates("IL6", "Std1")(0).Average - Replicates("ACTB", "Std1")(0).Average
                ' Each Y is the difference of the two assays' averages for one standard; here IL6
                ' Std1 minus ACTB Std1 is expected at X 4.
                Assert.Contains(points, Function(p) p.XValue = 4 AndAlso Math.Abs(p.YValues(0) - expected) < 0.000001)
                ' ChrW(8710) is the increment sign, so the title reads as the delta sign followed
                ' by Ct.
                Assert.Equal(ChrW(8710) & " Ct", frm.Chart1.Titles(0).Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewProjectAnsweredYesEmptiesEverything()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Answer(Click("Yes"))
                ' ToolStripButton1 starts a new project; Yes confirms, and the assays, the grid
                ' rows and the compare combo are all emptied.
                frm.ToolStripButton1.PerformClick()
                Assert.Equal(0, HashAssay.Count)
                Assert.Equal(0, frm.tbData.Rows.Count)
                Assert.Empty(frm.cboxy1.Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub CalculateShowsTheProgressWindowAndComputesNormalisedQuantities()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim progressSeen As Boolean = False
                ' A thread-pool timer polls every 5 ms from the start, because the progress window
                ' may open and close within PerformClick, before any check after the click could
                ' see it.
                Using watch As New Threading.Timer(Sub(o)
                                                       Try
                                                           ' OpenForms is read from the timer's thread while
                                                           ' the UI thread changes it, so an error from that
                                                           ' read is swallowed and the next tick tries again.
                                                           If Application.OpenForms.OfType(Of dlgProgress)().Any() Then progressSeen = True
                                                       Catch
                                                       End Try
                                                   End Sub, Nothing, 0, 5)
                    ' Leaving the Using block disposes the timer once the click returns.
                    frm.Button1.PerformClick()
                End Using
                ' The progress window may still be closing: up to 100 rounds of DoEvents and a 10
                ' ms sleep, about a second, wait for it to go.
                For i As Integer = 1 To 100
                    Application.DoEvents()
                    If Not Application.OpenForms.OfType(Of dlgProgress)().Any() Then Exit For
                    Threading.Thread.Sleep(10)
                Next
                Assert.True(progressSeen)
                Assert.False(Application.OpenForms.OfType(Of dlgProgress)().Any())
                ' NormalizedQuantity is filled in by the calculation; in the example data IL6 S3
                ' ends above 1 and S1 below 0.2.
                Assert.All(Replicates("IL6", "S3"), Sub(s) Assert.True(s.NormalizedQuantity > 1))
                Assert.All(Replicates("IL6", "S1"), Sub(s) Assert.True(s.NormalizedQuantity < 0.2))
            End Sub)
    End Sub
End Class
