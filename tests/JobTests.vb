''' <summary>One short test for each job of the program, through its own window and code.</summary>
Public Class JobTests

    <Fact>
    Public Sub StartShowsGridsWithTheirColumnsAndTheChartSeries()
        Run(Sub()
                Dim frm As Form1 = MainWindow()
                Assert.Equal(14, frm.tbSample.Columns.Count)
                Assert.Same(frm.colSampleName, frm.tbSample.Columns(Form1.posColumnaSampleName))
                Assert.Same(frm.colType, frm.tbSample.Columns(Form1.posColumnaType))
                Assert.Same(frm.colQuantity, frm.tbSample.Columns(Form1.posColumnaQuantity))
                Assert.Same(frm.colAritmeticalAverageQuantity, frm.tbSample.Columns(Form1.posColumnaAritmeticalAverageCtSelectedControl))
                Assert.Same(frm.colGroup, frm.tbSample.Columns(Form1.posColumnaGroup))
                Assert.Same(frm.colSelect, frm.tbSample.Columns(Form1.posColumnaOmit))
                Assert.Same(frm.colFileImported, frm.tbSample.Columns(Form1.posColumnaFileImported))
                Assert.False(frm.tbSample.Columns(Form1.posColumnaId).Visible)
                Assert.Same(frm.colTypeAssay, frm.tbData.Columns(Form1.posColumnaAssayType))
                Assert.Equal({"Standard", "Linear regression", "Unknown"}, frm.Chart1.Series.Select(Function(s) s.Name))
                Assert.Equal("Data Analysis Gene Expression", frm.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExampleDataFillsAssaysTypesAndReplicates()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Assert.Equal({"ACTB", "GAPDH", "IL6", "TNF"}, frm.tbData.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                Assert.Equal("Selected Control", CType(HashAssayPropierties("GAPDH"), AssayProperties).type)
                Assert.Equal("Target", frm.tbData.Rows(3).Cells(1).Value)
                Assert.Equal(9, CType(HashAssay("TNF"), Hashtable).Count)
                Assert.Equal(3, Replicates("ACTB", "Std1").Count)
                Assert.Equal(999.0, Replicates("IL6", "NTC").Single().Ct)
                Assert.Equal({"ACTB", "GAPDH", "IL6", "TNF"}, frm.cboxy1.Items.Cast(Of String)().OrderBy(Function(a) a))
            End Sub)
    End Sub

    <Fact>
    Public Sub ShowingAnAssayFillsTheSampleGridTheChartAndTheCurveLabels()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                ShowAssay(frm, "IL6")
                Assert.Equal(28, frm.tbSample.Rows.Count)
                Assert.Equal(15, frm.Chart1.Series("Standard").Points.Count)
                Assert.Equal(12, frm.Chart1.Series("Unknown").Points.Count)
                Assert.Equal(15, frm.Chart1.Series("Linear regression").Points.Count)
                Assert.StartsWith("y= -3.3", frm.txtChart.Text)
                Assert.StartsWith("R" & ChrW(178) & "= 0.99", frm.txtChartR2.Text)
                Assert.StartsWith("PCR efficiency= 1", frm.txtCharteficiencia.Text)
                Dim ntc As DataGridViewRow = frm.tbSample.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(1).Value) = "NTC")
                Assert.Equal("Undetermined", ntc.Cells(Form1.posColumnaCt).Value)
                Assert.True(CBool(ntc.Cells(Form1.posColumnaOmit).Value))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAnsweredNoKeepsTheWindowOpen()
        Run(Sub()
                Dim frm As Form1 = WithExample()
                Dim seen As New List(Of String)
                Answer(Click("No", seen))
                frm.ExitToolStripMenuItem.PerformClick()
                Assert.Contains("Do you want to close", seen.Single())
                Assert.True(frm.Visible)
                Assert.False(frm.IsDisposed)
            End Sub)
    End Sub
End Class
