Imports NPlot
Imports VelleRa.BLL
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Resources

''' <summary>
''' The anthropometric calculator: two children typed into ACMain, and the growth chart its graph
''' button opens. Expected z-scores are worked out here from the reference rows (Sex, x, L, M, S)
''' of 001_UpdateDatabase/src/RefData/*.tsv, quoted beside each case.
''' </summary>
<Collection("Program")>
Public Class ACTests

    ''' <summary>z = ((y/M)^L - 1)/(L*S), rounded half away from zero and shown as the panel shows it.</summary>
    Private Shared Function Z(y As Double, l As Double, m As Double, s As Double) As String
        ' Inverts the LMS reference: y/M raised to L, minus 1, divided by L*S, then rounded to two
        ' places with midpoints away from zero and formatted with N2 so it matches the panel's
        ' text. Worked for the girl's height: 84.5/86.9037 = 0.97234, minus 1 is -0.02766, divided
        ' by 1.0*0.03794 gives -0.729, shown as -0.73.
        Return Math.Round((Math.Pow(y / m, l) - 1) / (l * s), 2, MidpointRounding.AwayFromZero).ToString("N2")
    End Function

    ''' <summary>
    ''' Reaches through ACMain's indicatorDisplayPanel field to one of its Label arrays by name. The
    ''' tests index the result with Indicator values, so slot i holds the label for indicator i.
    ''' </summary>
    Private Shared Function Labels(ac As ACMain, name As String) As Label()
        Return ProgramFixture.Field(Of Label())(ProgramFixture.Field(Of IndicatorDisplayPanel)(ac, "indicatorDisplayPanel"), name)
    End Function

    ''' <summary>A girl of 772 days (2 y 1 m) measured standing, with no head circumference.</summary>
    Private Shared Function TypeGirl() As ACMain
        Dim ac As New ACMain()
        ac.Show()
        ' The visit and birth dates are 772 days apart: 730 days from 3 Nov 2024 to 3 Nov 2026 (no
        ' 29 February falls in between), plus 27 days to the end of November and 15 into December.
        ProgramFixture.Field(Of DateTimePicker)(ac, "dtpDateOfVisit").Value = #12/15/2026#
        ProgramFixture.Field(Of DateTimePicker)(ac, "dtpDateOfBirth").Value = #11/3/2024#
        ProgramFixture.Field(Of RadioButton)(ac, "rbSexFemale").Checked = True
        ProgramFixture.Field(Of RadioButton)(ac, "rbMeasuredStanding").Checked = True
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudWeight").Value = 11.2D
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudHeight").Value = 84.5D
        ' Head circumference is left empty, and the first test expects it to come out as NA rather
        ' than as a number.
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudHC").Value = Nothing
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudMUAC").Value = 14.1D
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudTSF").Value = 9.4D
        ProgramFixture.Field(Of NumericUpDownX)(ac, "nudSSF").Value = 6.8D
        Return ac
    End Function

    <Fact>
    Public Sub GirlWithKnownBirthDateGetsHerZScoresAndNAForTheMissingHC()
        Using ac As ACMain = TypeGirl()
            Dim zs As Label() = Labels(ac, "_zScoreLabels")
            ' Weight-for-height looks up its row by height 84.5 rather than by age. The quoted
            ' keys give sex 0 for this girl and sex 1 for the boy below.
            Assert.Equal(Z(11.2, -0.3833, 11.2691, 0.08897), zs(Indicator.Weight4LengthOrHeight).Text)  ' Weight4Height 0 84.5
            Assert.Equal(Z(84.5, 1.0, 86.9037, 0.03794), zs(Indicator.LengthOrHeight4Age).Text)       ' Length4Age 0 772
            Assert.Equal(Z(11.2, -0.2986, 11.7622, 0.12423), zs(Indicator.Weight4Age).Text)          ' Weight4Age 0 772
            ' BMI is weight over height in metres squared: 11.2 / 0.845^2 = 11.2 / 0.714025 ≈
            ' 15.69, compared against the row for age 772.
            Assert.Equal(Z(11.2 / 0.845 ^ 2, -0.5684, 15.6486, 0.08451), zs(Indicator.BMI4Age).Text)  ' BMI4Age 0 772
            Assert.Equal(Z(14.1, -0.1733, 14.9838, 0.0814), zs(Indicator.MUAC4Age).Text)             ' MUAC4Age 0 772
            Assert.Equal(Z(9.4, -0.2042, 7.8763, 0.20786), zs(Indicator.TSF4Age).Text)               ' TSF4Age 0 772
            Assert.Equal(Z(6.8, -0.6737, 6.1095, 0.19246), zs(Indicator.SSF4Age).Text)               ' SSF4Age 0 772
            ' With no HC value, both the z-score label and the percentile label for HC4Age must
            ' read NA.
            Assert.Equal(Texts._Value_NA, zs(Indicator.HC4Age).Text)
            Assert.Equal(Texts._Value_NA, Labels(ac, "_percentileLabels")(Indicator.HC4Age).Text)
            ' Because she was measured standing, the caption of the weight-for-length-or-height
            ' row uses the height wording.
            Assert.Equal(Texts._Label_W4H, ProgramFixture.Field(Of Label)(ProgramFixture.Field(Of IndicatorDisplayPanel)(ac, "indicatorDisplayPanel"), "lblW4LH").Text)
        End Using
    End Sub

    <Fact>
    Public Sub BoyWithUnknownBirthDateGetsOnlyWeightForLength()
        Using ac As New ACMain()
            ac.Show()
            ' With no known birth date there is no age, so every age-based indicator drops out and
            ' only weight-for-length, which is keyed by length, is computed.
            ProgramFixture.Field(Of CheckBox)(ac, "cbDateIsUnknown").Checked = True
            ProgramFixture.Field(Of RadioButton)(ac, "rbSexMale").Checked = True
            ProgramFixture.Field(Of RadioButton)(ac, "rbMeasuredRecumbent").Checked = True
            ProgramFixture.Field(Of NumericUpDownX)(ac, "nudWeight").Value = 7.6D
            ProgramFixture.Field(Of NumericUpDownX)(ac, "nudHeight").Value = 68.2D
            Dim zs As Label() = Labels(ac, "_zScoreLabels"), ps As Label() = Labels(ac, "_percentileLabels")
            ' A recumbent measurement selects the Weight4Length table, here at length 68.2 for sex
            ' 1.
            Assert.Equal(Z(7.6, -0.3521, 8.0132, 0.08214), zs(Indicator.Weight4LengthOrHeight).Text)  ' Weight4Length 1 68.2
            ' Every other member of the enum, however many there are, must show NA in both the
            ' z-score array and the percentile array.
            For Each i As Indicator In [Enum].GetValues(GetType(Indicator))
                If i = Indicator.Weight4LengthOrHeight Then Continue For
                Assert.Equal(Texts._Value_NA, zs(i).Text)
                Assert.Equal(Texts._Value_NA, ps(i).Text)
            Next
            Assert.Equal(Texts._Label_Age & ": " & Texts._Value_NA, ProgramFixture.Field(Of Label)(ac, "lblAge").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ApproximateBirthDateRecomputesWithItsNewDay()
        Using ac As ACMain = TypeGirl()
            Dim dob As DateTimePicker = ProgramFixture.Field(Of DateTimePicker)(ac, "dtpDateOfBirth")
            dob.Value = #10/31/2024#
            ' Ticking approximate replaces the day of the birth date. The month the user chose
            ' must survive, and the stored age must be recomputed from the new day rather than
            ' kept from 31 October.
            ProgramFixture.Field(Of CheckBox)(ac, "cbDateIsApprox").Checked = True
            Assert.Equal(10, dob.Value.Month)
            ' The expected age is the whole-day span from the visit back to whatever day was
            ' picked, so this check holds for any day the form chose.
            Assert.Equal(CDec((#12/15/2026# - dob.Value.Date).TotalDays), ProgramFixture.Field(Of BLL.Core.AnthropometricResult)(ac, "_anthroRes").AgeInDays)
            ' A visit moved before the birth date pulls it along, and a new month is still taken.
            ProgramFixture.Field(Of DateTimePicker)(ac, "dtpDateOfVisit").Value = New Date(2024, 9, If(dob.Value.Day = 20, 21, 20))
            ' August has 31 days, so whatever day the birth date now has is valid in that month.
            dob.Value = New Date(2024, 8, dob.Value.Day)
            Assert.Equal(8, dob.Value.Month)
        End Using
    End Sub

    <Fact>
    Public Sub GraphButtonOpensTheHeightChartWithTheReferenceCurvesAndThePoint()
        Using ac As ACMain = TypeGirl()
            Dim dialog As GraphDialog = Nothing
            Dim plots As List(Of Object) = Nothing
            ' The click handler does not return until GraphDialog closes. A 200 ms timer, ticking
            ' inside the dialog's message loop, polls the open forms, grabs the dialog's plots
            ' once it appears, stops itself and closes the dialog so the click can return.
            Using t As New Timer() With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       dialog = Application.OpenForms.OfType(Of GraphDialog)().FirstOrDefault()
                                       If dialog Is Nothing Then Return
                                       t.Stop()
                                       ' The plots are read from the NPlot surface's private
                                       ' _plots collection and copied to a list before the dialog
                                       ' is closed.
                                       plots = ProgramFixture.Field(Of System.Collections.IEnumerable)(ProgramFixture.Field(Of NPlot.Windows.PlotSurface2D)(dialog, "gSurface"), "_plots").Cast(Of Object)().ToList()
                                       dialog.Close()
                                   End Sub
                t.Start()
                ProgramFixture.Invoke(ProgramFixture.Field(Of IndicatorDisplayPanel)(ac, "indicatorDisplayPanel"), "btnW4LH_Click", Nothing, EventArgs.Empty)
            End Using
            ' She is measured standing past two years, so the chart is weight-for-height.
            Assert.Equal(GraphIndicator.Weight4Height, ProgramFixture.Field(Of GraphIndicator)(dialog, "_currentIndicator"))
            Dim curves As List(Of LinePlot) = plots.OfType(Of LinePlot)().ToList()
            ' There are seven reference curves, and each has its own text label plot.
            Assert.Equal(7, curves.Count)
            Assert.Equal(7, plots.OfType(Of LabelPointPlot)().Count())
            ' The median curve starts at the first Weight4Height row for girls: 0 65.0 -0.3833 7.2402 0.09113.
            Dim median As LinePlot = curves.Single(Function(c) c.Color.ToArgb() = Color.Green.ToArgb())
            Assert.Equal(65.0, CType(median.AbscissaData, Double())(0), 6)
            Assert.Equal(7.2402, CType(median.OrdinateData, Double())(0), 4)
            ' The exact-type test keeps out LabelPointPlot, which derives from PointPlot, so only
            ' the child's own measurement is left.
            Dim point As PointPlot = plots.OfType(Of PointPlot)().Single(Function(p) p.GetType() Is GetType(PointPlot))
            ' The plotted point is a single pair, with her height on x and her weight on y.
            Assert.Equal({84.5}, CType(point.AbscissaData, Double()))
            Assert.Equal({11.2}, CType(point.OrdinateData, Double()))
        End Using
    End Sub

End Class
