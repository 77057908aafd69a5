''' <summary>The rules that the jobs rest on: the standard curve, averages and deviations, normalisation, axis steps.</summary>
Public Class RuleTests

    Private Shared Function Well(ByVal ct As Double, ByVal type As String, ByVal quantity As Double, Optional ByVal omit As Boolean = False) As Sample
        Dim s As New Sample
        s.AddData(0, ct, ct, type, quantity, omit, "plate1.csv", "")
        Return s
    End Function

    ''' <summary>Replaces all data with one assay per entry: sample name to its wells.</summary>
    Private Shared Sub Assays(ByVal ParamArray assays As Tuple(Of String, String, Dictionary(Of String, Sample()))())
        ' Resetting the main window first makes the assays added here the only data the rules see.
        MainWindow()
        For Each a In assays
            Dim samples As New Hashtable
            For Each pair In a.Item3
                ' Wells are kept as an ArrayList per sample name inside a Hashtable, the shape
                ' Replicates casts back to.
                samples.Add(pair.Key, New ArrayList(pair.Value))
            Next
            ' Hashtable.Add throws on a key already present, so the assay names passed in one call
            ' must differ.
            HashAssay.Add(a.Item1, samples)
            ' Only the assay type is set, and it is what tells targets from selected controls.
            HashAssayPropierties.Add(a.Item1, New AssayProperties With {.type = a.Item2})
        Next
    End Sub

    Private Shared Function Assay(ByVal name As String, ByVal type As String, ByVal samples As Dictionary(Of String, Sample())) As Tuple(Of String, String, Dictionary(Of String, Sample()))
        Return Tuple.Create(name, type, samples)
    End Function

    <Fact>
    Public Sub TheStandardCurveFitsNonOmittedStandardsAndGivesUnknownQuantities()
        Run(Sub()
                Dim unknown As Sample = Well(24.95, "Unknown", 0)
                ' The kept standards lie exactly on Ct = 29.9 − 3.3·log10(quantity): 20 at 1000,
                ' 23.3 at 100 and 26.6 at 10. The expected slope and intercept hold only if the
                ' omitted well at 35 and the well of quantity 0 at 40 are both left out of the
                ' fit.
                Assays(Assay("A", "Target", New Dictionary(Of String, Sample()) From {
                    {"Std1", {Well(20, "Standard", 1000), Well(35, "Standard", 1000, True)}},
                    {"Std2", {Well(23.3, "Standard", 100)}},
                    {"Std3", {Well(26.6, "Standard", 10), Well(40, "Standard", 0)}},
                    {"U", {unknown}}}))
                getRLineXQ("A")
                Assert.Equal(-3.3, rLineX, 9)
                Assert.Equal(29.9, rLineQ, 9)
                ' The unknown gives (24.95 − 29.9) / −3.3 = 1.5 as its log10 quantity, and its
                ' Quantity becomes 10^1.5, about 31.62.
                Assert.Equal(1.5, CDbl(regresionLineUnknowSample(unknown)), 9)
                Assert.Equal(10 ^ 1.5, unknown.Quantity, 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub WithFewerThanTwoStandardsThereIsNoFitAndUnknownsKeepTheirQuantities()
        Run(Sub()
                Dim unknown As Sample = Well(25, "Unknown", 7)
                Assays(Assay("One", "Target", New Dictionary(Of String, Sample()) From {{"Std1", {Well(20, "Standard", 1000)}}, {"U", {unknown}}}))
                ' The fit of another assay is not used for this one.
                rLineQ = 30
                rLineX = -3
                ' One standard is too few for a line, so both fitted values come back as 0 and the
                ' unknown keeps the 7 it was given.
                getQuantiyForCurrentUnknownSamples("One")
                Assert.Equal(0.0, rLineQ)
                Assert.Equal(0.0, rLineX)
                Assert.Equal(7.0, unknown.Quantity)
                ' Log quantities go first and Cts second. With a single point, the efficiency text
                ' in element 1 is empty.
                Dim line As Object() = regresionLine(New ArrayList From {3.0}, New ArrayList From {20.0})
                Assert.Equal("", line(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheCurveLineGivesFittedCtsAndThePcrEfficiency()
        Run(Sub()
                MainWindow()
                ' Log quantities 1, 2 and 3 against Cts 30, 26.68 and 23.36 lie on slope −3.32 and
                ' intercept 33.32. The fitted Cts therefore equal the inputs, the efficiency is
                ' 10^(1/3.32) − 1, and the equation goes to txtChart.
                Dim line As Object() = regresionLine(New ArrayList From {1.0, 2.0, 3.0}, New ArrayList From {30.0, 26.68, 23.36})
                Assert.Equal({30.0, 26.68, 23.36}, CType(line(0), ArrayList).Cast(Of Double)().Select(Function(v) Math.Round(v, 6)))
                Assert.Equal("PCR efficiency= " & Math.Round(10 ^ (1 / 3.32) - 1, 2), line(1))
                Assert.Equal("y= -3.32 x+33.32", Global.DataAnaysisGeneExpression.My.MyProject.Forms.Form1.txtChart.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AveragesLeaveOutOmittedWellsAndTheirTypeFilter()
        Run(Sub()
                Dim omitted As Sample = Well(30, "Unknown", 0, True)
                Dim ntc As Sample = Well(35, "NTC", 0)
                Assays(Assay("A", "Target", New Dictionary(Of String, Sample()) From {{"S", {Well(20, "Unknown", 0), Well(22, "Unknown", 0), omitted, ntc}}, {"E", {Well(21, "Unknown", 0, True)}}}))
                ' Of S, only 20 and 22 count: the omitted 30 and the NTC 35 are out, giving 21.
                Assert.Equal(21.0, getAverage("A", "S", "Unknown"))
                ' The average is written to the NTC well even though the filter excluded it, while
                ' the omitted well's Average is its own Ct, 30.
                Assert.Equal(21.0, ntc.Average)
                Assert.Equal(30.0, omitted.Average)
                ' With the filter "all" the NTC counts: (20 + 22 + 35) / 3 = 77/3.
                Assert.Equal(77 / 3, getAverage("A", "S", "all"), 9)
                ' A sample whose only well is omitted has nothing to average and gives NaN.
                Assert.True(Double.IsNaN(getAverage("A", "E", "all")))
            End Sub)
    End Sub

    <Fact>
    Public Sub StandardDeviationsAreSampleOnesWithMinusOneForNoneAndNaNForOne()
        Run(Sub()
                Assert.Equal(-1, getStddev(New ArrayList))
                ' An empty list gives −1, and a single value gives NaN, the n − 1 divisor being 0.
                Assert.True(Double.IsNaN(getStddev(New ArrayList From {4.0})))
                ' The mean is 5, and the squared deviations 9+1+1+1+0+0+4+16 = 32 are divided by n
                ' − 1 = 7.
                Assert.Equal(Math.Sqrt(32 / 7), getStddev(New ArrayList From {2.0, 4.0, 4.0, 4.0, 5.0, 5.0, 7.0, 9.0}), 9)
                Assert.Equal(-1, getMedia(New ArrayList))

                Dim omitted As Sample = Well(30, "Unknown", 50, True)
                Assays(Assay("A", "Target", New Dictionary(Of String, Sample()) From {{"S", {Well(20, "Unknown", 10), Well(22, "Unknown", 20), Well(21, "Unknown", 0), omitted}}}))
                ' The deviation is written to the omitted well too, yet no set of these wells that
                ' includes its own quantity 50 gives √50.
                getQuantityStdDeviationByCurrentAssay("A")
                Assert.Equal(Math.Sqrt(50), omitted.QuantityStddev, 9)
                ' The average takes the three kept quantities, the 0 included: (10 + 20 + 0) / 3 =
                ' 10. Unlike the deviation, it is not written to the omitted well.
                Assert.Equal(10.0, getAverageQuantity("A", "S", "Unknown"), 9)
                Assert.Equal(0.0, omitted.AverageQuantity)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnknownsAreNormalisedByTheMeanQuantityOfTheSelectedControls()
        Run(Sub()
                Dim target As Sample = Well(25, "Unknown", 0)
                target.AverageQuantity = 8
                Dim standard As Sample = Well(20, "Standard", 100)
                standard.NormalizedQuantity = 5
                Dim lone As Sample = Well(25, "Unknown", 0)
                lone.AverageQuantity = 3
                Dim c1 As Sample = Well(20, "Unknown", 0)
                c1.AverageQuantity = 2
                Dim c2 As Sample = Well(21, "Unknown", 0)
                c2.AverageQuantity = 6
                Assays(Assay("C1", "Selected Control", New Dictionary(Of String, Sample()) From {{"S", {c1}}}),
                       Assay("C2", "Selected Control", New Dictionary(Of String, Sample()) From {{"S", {c2}}}),
                       Assay("T", "Target", New Dictionary(Of String, Sample()) From {{"S", {target}}, {"Std", {standard}}, {"Lone", {lone}}}))
                ' Each target well is divided by the mean AverageQuantity of the selected-control
                ' wells under its sample name, (2 + 6) / 2 = 4, which is stored on the target: 8 /
                ' 4 = 2.
                getAllAritmeticalAverageQuantity()
                Assert.Equal(4.0, target.AritmeticalAverageCtSelectedControl)
                Assert.Equal(2.0, target.NormalizedQuantity)
                ' A standard's normalised quantity is set to 0, replacing the 5 given above.
                Assert.Equal(0.0, standard.NormalizedQuantity)
                ' No control has a sample named Lone, so the divisor is 0 and 3 / 0 is infinity.
                Assert.True(Double.IsInfinity(lone.NormalizedQuantity))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheNormalisedQuantityDeviationAddsRelativeErrors()
        Run(Sub()
                Dim sample As Sample = Well(25, "Unknown", 0)
                sample.AverageQuantity = 4
                sample.QuantityStddev = 0.4
                Dim c1 As Sample = Well(20, "Unknown", 0)
                c1.AverageQuantity = 2
                c1.QuantityStddev = 0.3
                Dim c2 As Sample = Well(21, "Unknown", 0)
                c2.AverageQuantity = 6
                c2.QuantityStddev = 0.4
                ' An omitted control replicate ahead of the kept one is passed over.
                Dim omitted As Sample = Well(30, "Unknown", 0, True)
                omitted.AverageQuantity = 50
                omitted.QuantityStddev = 9
                Assays(Assay("C1", "Selected Control", New Dictionary(Of String, Sample()) From {{"S", {omitted, c1}}}),
                       Assay("C2", "Selected Control", New Dictionary(Of String, Sample()) From {{"S", {c2}}}),
                       Assay("T", "Target", New Dictionary(Of String, Sample()) From {{"S", {sample}}}))
                ' 0.1625 equals 0.4/4 + 0.25/4. That is the sample's relative error plus that of
                ' the control mean 4 ± √(0.3² + 0.4²)/2, times a normalised quantity of 4/4 = 1.
                Assert.Equal(0.1625, CDbl(getNormalizedQuantityStddev("S", sample)), 9)
                sample.QuantityStddev = 0
                ' A sample deviation of 0 gives 0 outright, although the controls still carry a
                ' relative error.
                Assert.Equal(0, getNormalizedQuantityStddev("S", sample))
            End Sub)
    End Sub

    <Fact>
    Public Sub ChartAxisStepsRoundToOneTwoFiveOrTen()
        ' These shared methods are called without Run, since they need no window. The ranges over
        ' 20, 0.205, 0.37, 0.07 and 0.1, come back as 0.2, 0.5, 0.1 and 0.1.
        Assert.Equal(0.2F, ChartData.CalcStepSize(4.1F, 20), 5)
        Assert.Equal(0.5F, ChartData.CalcStepSize(7.4F, 20), 5)
        Assert.Equal(0.1F, ChartData.CalcStepSize(1.4F, 20), 5)
        Assert.Equal(0.1F, ChartData.CalcStepSize(2.0F, 20), 5)
        ' ChartGroup's own method rounds the same way: 3.7 / 20 = 0.185 becomes 0.2.
        Assert.Equal(0.2F, ChartGroup.CalcStepSize(3.7F, 20), 5)
    End Sub
End Class
