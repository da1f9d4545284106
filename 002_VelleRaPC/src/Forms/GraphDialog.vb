' Builds an interactive growth chart dialog that plots reference curves (z-score or percentile)
' for one anthropometric indicator, or a motor-milestone chart, and marks a child's measurements
' on it. Each constructor fills the same state: an array of results, the index of the current one,
' the indicator, and the standards mode. They also set at most one of a visit or a record, which
' decides whether the milestone chart is offered. InitToolStrip fills the drop-downs from that
' state, and RefreshToolStrip selects the matching items. Every tool-strip change updates a field
' and calls RefreshGraph. RefreshGraph clears the surface and redraws through DrawIndicatorGraph
' and DrawMeasures, or through DrawMilestones and DrawMMBox.
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports NPlot
Imports VelleRa.BLL.Reference
Imports NPlot.Windows.PlotSurface2D.Interactions

Namespace Forms

    Partial Public Class GraphDialog
        Inherits Controls.FormX

        ''' <summary>
        ''' Line width shared by every reference curve, so the z-score and percentile curves draw at
        ''' the same weight.
        ''' </summary>
        Private Const _PEN_DEFAULTWIDTH As Single = 2.0F

        ''' <summary>
        ''' Curve colours come in symmetric pairs: the ±3, ±2 and ±1 SD curves share a colour, and
        ''' the median stands apart.
        ''' </summary>
        Private Shared ReadOnly _SD3COLOR As Color = Color.Black
        Private Shared ReadOnly _SD2COLOR As Color = Color.Red
        Private Shared ReadOnly _SD1COLOR As Color = Color.Goldenrod
        ''' <summary>
        ''' Percentile colours mirror the SD ones: P3 and P97 use the ±2 SD red, and P15 and P85 use
        ''' the ±1 SD goldenrod.
        ''' </summary>
        Private Shared ReadOnly _P03COLOR As Color = Color.Red
        Private Shared ReadOnly _P15COLOR As Color = Color.Goldenrod
        Private Shared ReadOnly _MCOLOR As Color = Color.Green

        ''' <summary>
        ''' Brushes for the text labels at the curve ends, matching the curve colours above.
        ''' </summary>
        Private Shared ReadOnly _SD3BRUSH As Brush = Brushes.Black
        Private Shared ReadOnly _SD2BRUSH As Brush = Brushes.Red
        Private Shared ReadOnly _SD1BRUSH As Brush = Brushes.Goldenrod
        Private Shared ReadOnly _MBRUSH As Brush = Brushes.Green

        ''' <summary>
        ''' The milestone x axis uses this grey.
        ''' </summary>
        Private Shared ReadOnly _AXISCOLOR As Color = Color.FromArgb(96, 96, 96)
        ''' <summary>
        ''' Lines through the current measurement use this solid red.
        ''' </summary>
        Private Shared ReadOnly _CURPOINTLINECOLOR As Color = Color.FromArgb(192, 16, 16)
        ''' <summary>
        ''' Lines through the other measurements use this translucent grey (alpha 96). The box
        ''' frames in DrawMMBox and the LENGTH/HEIGHT labels use it too.
        ''' </summary>
        Private Shared ReadOnly _OTHERPOINTLINECOLOR As Color = Color.FromArgb(96, 128, 128, 128)
        ''' <summary>
        ''' Colour of the vertical divider drawn at 24 months for length/height-for-age and
        ''' BMI-for-age.
        ''' </summary>
        Private Shared ReadOnly _VLINECOLOR As Color = Color.FromArgb(192, 192, 192)

        ''' <summary>
        ''' Shared template font in pixel units. Each plot gets a Clone of it, so no two plots hold
        ''' the same Font object.
        ''' </summary>
        Private Shared ReadOnly _DEFAULTFONT As New Font("Arial", 12.0F, FontStyle.Bold, GraphicsUnit.Pixel)

        ''' <summary>
        ''' Selected indicator. The indicator drop-down maps to it by position, shifted by the extra
        ''' first item when _currentStandards is Nothing.
        ''' </summary>
        Private _currentIndicator As GraphIndicator

        ''' <summary>
        ''' Selected display type. Its numeric value equals the index in tscDisplay, in both
        ''' directions.
        ''' </summary>
        Private _currentDisplay As GraphDisplayType

        ' If set to true, will draw the points of every result; otherwise, only the current one.
        Private _showMultiplePoints As Boolean

        ' If set to true, will show a MM graph; otherwise, an indicator graph.
        Private _currentGraphIsMM As Boolean

        ''' <summary>
        ''' Results to plot, in the order the constructor built them. DrawMeasures walks them in
        ''' this order, so the connecting line follows it.
        ''' </summary>
        Private _anthroResults As AnthropometricResult()
        ''' <summary>
        ''' Position in _anthroResults of the result being examined. That result chooses the sex of
        ''' the reference curves and gets the red lines and tooltip.
        ''' </summary>
        Private _currentResultIndex As Integer

        ' Only one of the following, if any, will be set: _currentVisit or _currentRecord.
        Private _currentChild As Child
        ''' <summary>
        ''' Set only by the track constructor, together with _currentChild. A non-Nothing value here
        ''' makes the milestone chart use the child and visit, and shows the two extra legend rows.
        ''' </summary>
        Private _currentVisit As Visit

        ''' <summary>
        ''' Set only by the survey constructor. Together with _currentVisit, it decides whether the
        ''' "MM" item is appended to the indicator list.
        ''' </summary>
        Private _currentRecord As Record

        ''' <summary>
        ''' Standards mode. The first constructor leaves it as Nothing, the enum's zero value. Code
        ''' below compares against Nothing to add the leading weight-for-height item and to pick
        ''' axis labels.
        ''' </summary>
        Private _currentStandards As AnthroMode

        ''' <summary>
        ''' Constructs an instance for graphing all of the results from a rec/survey or tracks.
        ''' </summary>
        Public Sub New(ByVal results As AnthropometricResult(), ByVal currentResultIndex As Integer, ByVal indicator As GraphIndicator)
            InitializeComponent()

            ' Neither a visit nor a record is set here, so InitToolStrip does not add the
            ' milestone item and only indicator graphs are available.
            _anthroResults = results
            _currentResultIndex = currentResultIndex
            _currentIndicator = indicator
            ' With this mode, tscIndicator gets an extra first item. The selected index and the
            ' enum therefore differ by one (opIndex).
            _currentStandards = Nothing 'from BLL.AnthroMode

            InitToolStrip()
        End Sub

        ''' <summary>
        ''' Constructs an instance for graphing all of the visits - "track".
        ''' </summary>
        Public Sub New(ByVal child As Child, ByVal visit As Visit, ByVal indicator As GraphIndicator, ByVal showMM As Boolean)
            InitializeComponent()

            ' Window title is the child's name and the visit's short date.
            Text = String.Format("{0} - {1}", child.DisplayName, visit.Date.ToShortDateString())

            _currentChild = child
            _currentVisit = visit
            _currentIndicator = indicator
            _currentGraphIsMM = showMM
            ' Tracks use the IA standards setting. Records use the NS one.
            _currentStandards = AnthroComputation.IACurrentStandards

            ' Builds the result list from the child's visits and slots the current visit in by
            ' date. The list is chronological when Visits is sorted by date.
            Dim results As New List(Of AnthropometricResult)   ' in chronological order

            ' -1 means "current visit not placed yet". Once it is non-negative, every later visit
            ' is appended without further checks.
            Dim currentResultIndex As Integer = -1
            For i As Integer = 0 To _currentChild.Visits.Count - 1
                Dim nextVisit As Visit = _currentChild.Visits(i)

                ' Example: visits on days 10, 30 and 50 and a current visit on day 40 that is not
                ' in the list. Days 10 and 30 are added. At i=2, day 50 is later, so day 40 is
                ' added with index 2, then day 50, giving [10,30,40,50] with index 2.
                If currentResultIndex < 0 Then
                    If nextVisit Is _currentVisit OrElse nextVisit.Date > _currentVisit.Date Then
                        ' Since the next visit is AFTER the current visit
                        ' add the current visit to the list first.
                        results.Add(_currentVisit.AnthroResult)
                        ' i equals the current visit's position in results, because nothing has
                        ' been inserted ahead of it yet.
                        currentResultIndex = i
                        ' When the current visit is itself in Visits, it has just been added, so
                        ' skipping it here prevents a duplicate.
                        If nextVisit Is _currentVisit Then Continue For
                    End If
                End If

                results.Add(nextVisit.AnthroResult)
            Next i

            ' Reached when the current visit is dated after every visit in the list and is not one
            ' of them. It is then appended last.
            If currentResultIndex < 0 Then
                ' Just safety code, should not happen.
                results.Add(_currentVisit.AnthroResult)
                currentResultIndex = results.Count - 1
            End If

            ' The array's positions now drive _currentResultIndex, the multiple-point line and the
            ' milestone age markers.
            _anthroResults = results.ToArray()
            _currentResultIndex = currentResultIndex

            InitToolStrip()
        End Sub

        ''' <summary>
        ''' Constructs an instance for graphing a single nutritional survey record.
        ''' </summary>
        Public Sub New(ByVal survey As Survey, ByVal record As Record, ByVal indicator As GraphIndicator, ByVal showMM As Boolean)
            InitializeComponent()

            ' Window title is the survey name and the record's display name.
            Text = String.Format("{0} - {1}", survey.Name, record.DisplayName)

            _currentRecord = record
            _currentIndicator = indicator
            _currentGraphIsMM = showMM
            ' Surveys use the NS standards setting.
            _currentStandards = AnthroComputation.NSCurrentStandards

            ' A survey record graphs exactly one result, so the "multiple points" controls stay
            ' hidden (InitToolStrip shows them only for more than one result).
            _anthroResults = New AnthropometricResult() {_currentRecord.AnthroResult}
            _currentResultIndex = 0

            InitToolStrip()
        End Sub

        ''' <summary>
        ''' Maps the chosen indicator item back to state and redraws.
        ''' </summary>
        Private Sub tscIndicator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' With standards Nothing, item 0 is the extra weight-for-height entry, so every enum
            ' value sits one position further down the list.
            Dim opIndex As Integer = If(_currentStandards = Nothing, 1, 0) ' offset of the extra first indicator item
            ' The milestone item exists only when a visit or record is set, and InitToolStrip
            ' always appends it last. For results-only graphs, the last item is just another
            ' indicator.
            If ((Not _currentVisit Is Nothing) OrElse (Not _currentRecord Is Nothing)) _
                AndAlso (tscIndicator.SelectedIndex = tscIndicator.Items.Count - 1) Then
                ' The last option on the tscIndicator list is "MM Graph", this option is only 
                ' available for a visit or a record.
                _currentGraphIsMM = True
            Else
                ' Subtracts the offset. Example: with opIndex 1, item 3 becomes indicator value 2.
                ' The mapping relies on the list items following the enum order.
                _currentIndicator = CType((tscIndicator.SelectedIndex - opIndex), GraphIndicator)
                _currentGraphIsMM = False
            End If

            ' Milestone charts have no z-score/percentile choice, so the display selector is
            ' disabled while one is shown.
            tscDisplay.Enabled = Not _currentGraphIsMM
            RefreshGraph()
        End Sub

        Private Sub tscDisplay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' The cast works because InitToolStrip adds the display items in the same order as the
            ' enum values.
            _currentDisplay = CType(tscDisplay.SelectedIndex, GraphDisplayType)
            RefreshGraph()
        End Sub

        Private Sub tscDrawMultiple_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Index 1 is the "multiple points" item added in InitToolStrip. Index 0 means only the
            ' current result is drawn.
            _showMultiplePoints = (tscDrawMultiple.SelectedIndex = 1)
            RefreshGraph()
        End Sub

        Private Sub tsbResetGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Restores the axis ranges after zooming or dragging with the interactions added in
            ' DrawIndicatorGraph.
            gSurface.OriginalDimensions()
        End Sub

        Private Sub tsbCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Copies the rendered chart as currently zoomed.
            gSurface.CopyToClipboard()
        End Sub

        Private Sub tsbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            gSurface.Print(False)
        End Sub

        ''' <summary>
        ''' Rebuilds the whole indicator chart: legend, reference curves with end labels, optional
        ''' 24-month divider, axes, then the child's measures from DrawMeasures. If no measure can
        ''' be plotted, the surface is cleared again and only an empty-graph title is shown.
        ''' </summary>
        Private Sub DrawIndicatorGraph()
            ' Clearing first prevents plots from the previous selection from piling up, because
            ' every refresh adds new plot objects.
            gSurface.Clear()

            ' Add Legend...
            gSurface.Legend = New Legend

            ' The legend sits inside the top-left corner, 15 pixels in. The curves all set
            ' ShowInLegend False, so only the current point's tooltip line from DrawMeasures
            ' appears in it.
            gSurface.Legend.AttachTo(PlotSurface2D.XAxisPosition.Top, PlotSurface2D.YAxisPosition.Left)
            gSurface.Legend.HorizontalEdgePlacement = Legend.Placement.Inside
            gSurface.Legend.VerticalEdgePlacement = Legend.Placement.Inside
            gSurface.Legend.XOffset = 15
            gSurface.Legend.YOffset = 15
            ' A high z-order keeps the legend above the curves and measurement lines.
            gSurface.LegendZOrder = 1000

            gSurface.Legend.Font = CType(_DEFAULTFONT.Clone(), Font)
            gSurface.Legend.AutoScaleText = False
            ' Half-transparent background (alpha 128) so curves behind the legend stay visible.
            gSurface.Legend.BackgroundColor = Color.FromArgb(128, gSurface.BackColor)
            gSurface.Legend.BorderColor = Color.LightGray
            gSurface.Legend.BorderStyle = LegendBase.BorderType.Line

            ' Set up the appropriate axes...
            Dim x1 As New LinearAxis()
            ' These defaults are replaced by axes suggested from the curves in each display
            ' branch.
            Dim y1 As New LinearAxis()

            ' Get xx/yy coords...
            Dim ordinate As GrowthReferenceData = AnthroComputation.GetReferenceDataArrays(_currentIndicator, _currentDisplay, _anthroResults(_currentResultIndex).Sex, _currentStandards)

            ' Tag line.
            Dim xTag1 As Double() = New Double(0) {ordinate.XCoord(ordinate.XCoord.Length - 1)}

            ' ordinate holds the reference curves for this indicator, display type, the current
            ' result's sex and the standards mode. xTag1 is its last x coordinate, where every
            ' curve label is anchored so the labels line up at the right edge.
            Select Case _currentDisplay
                ' z-score view: the ±3 and ±2 SD curves and the median are always drawn. The ±1 SD
                ' pair is added below only for some indicators.
                Case GraphDisplayType.zScore
                    ' Now start plotting.
                    Dim plot3Neg As New LinePlot(ordinate.SD3Neg, ordinate.XCoord)
                    ' LinePlot takes the y data first and the x coordinates second.
                    plot3Neg.Color = _SD3COLOR
                    plot3Neg.Pen.Width = _PEN_DEFAULTWIDTH
                    plot3Neg.ShowInLegend = False

                    ' Add SD3neg to legend...
                    Dim label1 As New LabelPointPlot()
                    ' Each label is a single marker-less point at the curve's last value, with
                    ' text to its right, so it reads as a tag at the end of the line.
                    label1.AbscissaData = xTag1
                    label1.OrdinateData = New Double() {ordinate.SD3Neg(ordinate.SD3Neg.Length - 1)}
                    label1.TextData = New String() {"-3" & Resources.Texts._Reports_SD}
                    label1.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label1.Color = _SD3BRUSH
                    label1.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label1.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label1.ShowInLegend = False

                    ' The -2 SD curve is built the same way as -3 SD, in the shared red.
                    Dim plot2Neg As New LinePlot(ordinate.SD2Neg, ordinate.XCoord)
                    plot2Neg.Color = _SD2COLOR
                    plot2Neg.Pen.Width = _PEN_DEFAULTWIDTH
                    plot2Neg.ShowInLegend = False

                    ' Add SD2neg to legend...
                    Dim label2 As New LabelPointPlot()
                    label2.AbscissaData = xTag1
                    label2.OrdinateData = New Double() {ordinate.SD2Neg(ordinate.SD2Neg.Length - 1)}
                    label2.TextData = New String() {"-2" & Resources.Texts._Reports_SD}
                    label2.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label2.Color = _SD2BRUSH
                    label2.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label2.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label2.ShowInLegend = False

                    ' Median...
                    Dim medianPlot As New LinePlot(ordinate.M, ordinate.XCoord)
                    ' The median is drawn in green, with a localized "Median" label.
                    medianPlot.Color = _MCOLOR
                    medianPlot.Pen.Width = _PEN_DEFAULTWIDTH
                    medianPlot.ShowInLegend = False

                    ' Add Median to legend...
                    Dim label7 As New LabelPointPlot()
                    label7.AbscissaData = xTag1
                    label7.OrdinateData = New Double() {ordinate.M(ordinate.M.Length - 1)}
                    label7.TextData = New String() {Resources.Texts._Label_Median}
                    label7.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label7.Color = _MBRUSH
                    label7.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label7.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label7.ShowInLegend = False

                    ' The +2 SD curve mirrors -2 SD in colour and label position.
                    Dim plot2 As New LinePlot(ordinate.SD2, ordinate.XCoord)
                    plot2.Color = _SD2COLOR
                    plot2.Pen.Width = _PEN_DEFAULTWIDTH
                    plot2.ShowInLegend = False

                    ' Add SD2 to legend...
                    Dim label5 As New LabelPointPlot()
                    label5.AbscissaData = xTag1
                    label5.OrdinateData = New Double() {ordinate.SD2(ordinate.SD2.Length - 1)}
                    label5.TextData = New String() {"+2" & Resources.Texts._Reports_SD}
                    label5.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label5.Color = _SD2BRUSH
                    label5.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label5.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label5.ShowInLegend = False

                    ' The +3 SD curve is the top curve, so its suggested Y axis is used for the
                    ' vertical range below.
                    Dim plot3 As New LinePlot(ordinate.SD3, ordinate.XCoord)
                    plot3.Color = _SD3COLOR
                    plot3.Pen.Width = _PEN_DEFAULTWIDTH
                    plot3.ShowInLegend = False

                    ' Add SD3 to legend...
                    Dim label6 As New LabelPointPlot()
                    label6.AbscissaData = xTag1
                    label6.OrdinateData = New Double() {ordinate.SD3(ordinate.SD3.Length - 1)}
                    label6.TextData = New String() {"+3" & Resources.Texts._Reports_SD}
                    label6.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label6.Color = _SD3BRUSH
                    label6.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label6.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label6.ShowInLegend = False

                    ' Add Plots to the plotsurface...
                    gSurface.Add(plot3Neg)
                    ' Each curve is added just before its label, from the lowest curve to the
                    ' highest.
                    gSurface.Add(label1)
                    gSurface.Add(plot2Neg)
                    gSurface.Add(label2)
                    gSurface.Add(medianPlot)
                    gSurface.Add(label7)
                    gSurface.Add(plot2)
                    gSurface.Add(label5)
                    gSurface.Add(plot3)
                    gSurface.Add(label6)

                    ' Set up X and Y axis...
                    x1 = New LinearAxis(medianPlot.SuggestXAxis())
                    ' X range follows the median's x data. Y range follows the +3 SD curve, the
                    ' highest of the curves drawn here.
                    y1 = New LinearAxis(plot3.SuggestYAxis())

                    ' The ±1 SD curves are omitted for weight-for-age and length/height-for-age.
                    ' They are added after the axes are chosen, and they lie inside the ±3 SD
                    ' range.
                    If _currentIndicator <> GraphIndicator.Weight4Age AndAlso _currentIndicator <> GraphIndicator.LengthOrHeight4Age Then
                        ' Create the lines depicting the mean and standard deviation curves for Z-Scores...
                        ' SD1...
                        Dim plot1Neg As New LinePlot(ordinate.SD1Neg, ordinate.XCoord)
                        ' The ±1 SD pair uses goldenrod, like P15/P85 in the percentile view.
                        plot1Neg.Color = _SD1COLOR
                        plot1Neg.Pen.Width = _PEN_DEFAULTWIDTH
                        plot1Neg.ShowInLegend = False

                        ' Add SD1neg to legend...
                        Dim label3 As New LabelPointPlot()
                        label3.AbscissaData = xTag1
                        label3.OrdinateData = New Double() {ordinate.SD1Neg(ordinate.SD1Neg.Length - 1)}
                        label3.TextData = New String() {"-1" & Resources.Texts._Reports_SD}
                        label3.Font = CType(_DEFAULTFONT.Clone(), Font)
                        label3.Color = _SD1BRUSH
                        label3.Marker.Type = Marker.MarkerType.None
                        ' Place to the right of the marker.
                        label3.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                        label3.ShowInLegend = False

                        Dim plot1 As New LinePlot(ordinate.SD1, ordinate.XCoord)
                        plot1.Color = _SD1COLOR
                        plot1.Pen.Width = _PEN_DEFAULTWIDTH
                        plot1.ShowInLegend = False

                        ' Add SD1 to legend...
                        Dim label4 As New LabelPointPlot()
                        label4.AbscissaData = xTag1
                        label4.OrdinateData = New Double() {ordinate.SD1(ordinate.SD1.Length - 1)}
                        label4.TextData = New String() {"+1" & Resources.Texts._Reports_SD}
                        label4.Font = CType(_DEFAULTFONT.Clone(), Font)
                        label4.Color = _SD1BRUSH
                        label4.Marker.Type = Marker.MarkerType.None
                        ' Place to the right of the marker.
                        label4.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                        label4.ShowInLegend = False


                        ' Add Plots to the plotsurface...
                        gSurface.Add(plot1Neg)
                        gSurface.Add(label3)
                        gSurface.Add(plot1)
                        gSurface.Add(label4)
                    End If

                ' Percentile view: the 3rd, 15th, 50th, 85th and 97th percentile curves, coloured
                ' symmetrically around the median.
                Case GraphDisplayType.Percentile
                    ' P3 is drawn in red, matching the -2 SD colour.
                    Dim P3Plot As New LinePlot(ordinate.P03, ordinate.XCoord)
                    P3Plot.Color = _P03COLOR
                    P3Plot.Pen.Width = _PEN_DEFAULTWIDTH
                    P3Plot.ShowInLegend = False

                    ' Add P3 to legend...
                    Dim label1 As New LabelPointPlot()
                    ' Label colours mirror the curve colours: red brush for P3/P97, goldenrod for
                    ' P15/P85.
                    label1.AbscissaData = xTag1
                    label1.OrdinateData = New Double() {ordinate.P03(ordinate.P03.Length - 1)}
                    label1.TextData = New String() {Resources.Texts._Label_Percentile3rd}
                    label1.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label1.Color = _SD2BRUSH
                    label1.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label1.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label1.ShowInLegend = False

                    ' P15 uses the same goldenrod as the ±1 SD curves.
                    Dim P15Plot As New LinePlot(ordinate.P15, ordinate.XCoord)
                    P15Plot.Color = _P15COLOR
                    P15Plot.Pen.Width = _PEN_DEFAULTWIDTH
                    P15Plot.ShowInLegend = False

                    ' Add P15 to legend...
                    Dim label2 As New LabelPointPlot()
                    label2.AbscissaData = xTag1
                    label2.OrdinateData = New Double() {ordinate.P15(ordinate.P15.Length - 1)}
                    label2.TextData = New String() {Resources.Texts._Label_Percentile15th}
                    label2.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label2.Color = _SD1BRUSH
                    label2.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label2.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label2.ShowInLegend = False

                    ' M serves as the 50th percentile curve here, labelled with the
                    ' 50th-percentile text.
                    Dim MPlot As New LinePlot(ordinate.M, ordinate.XCoord)
                    MPlot.Color = _MCOLOR
                    MPlot.Pen.Width = _PEN_DEFAULTWIDTH
                    MPlot.ShowInLegend = False

                    ' Add M to legend...
                    Dim label3 As New LabelPointPlot()
                    label3.AbscissaData = xTag1
                    label3.OrdinateData = New Double() {ordinate.M(ordinate.M.Length - 1)}
                    label3.TextData = New String() {Resources.Texts._Label_Percentile50th}
                    label3.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label3.Color = _MBRUSH
                    label3.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label3.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label3.ShowInLegend = False

                    ' P85 reuses the P15 colour, so the pair around the median matches.
                    Dim P85Plot As New LinePlot(ordinate.P85, ordinate.XCoord)
                    P85Plot.Color = _P15COLOR
                    P85Plot.Pen.Width = _PEN_DEFAULTWIDTH
                    P85Plot.ShowInLegend = False

                    ' Add P85 to Legend...
                    Dim label4 As New LabelPointPlot()
                    label4.AbscissaData = xTag1
                    label4.OrdinateData = New Double() {ordinate.P85(ordinate.P85.Length - 1)}
                    label4.TextData = New String() {Resources.Texts._Label_Percentile85th}
                    label4.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label4.Color = _SD1BRUSH
                    label4.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label4.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label4.ShowInLegend = False

                    ' P97 reuses the P3 colour. It is the highest curve and sets the Y range.
                    Dim P97Plot As New LinePlot(ordinate.P97, ordinate.XCoord)
                    P97Plot.Color = _P03COLOR
                    P97Plot.Pen.Width = _PEN_DEFAULTWIDTH
                    P97Plot.ShowInLegend = False

                    ' Add P97 to Legend...
                    Dim label5 As New LabelPointPlot()
                    label5.AbscissaData = xTag1
                    label5.OrdinateData = New Double() {ordinate.P97(ordinate.P97.Length - 1)}
                    label5.TextData = New String() {Resources.Texts._Label_Percentile97th}
                    label5.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label5.Color = _SD2BRUSH
                    label5.Marker.Type = Marker.MarkerType.None
                    ' Place to the right of the marker.
                    label5.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                    label5.ShowInLegend = False

                    ' Add Plots to the plotsurface...
                    gSurface.Add(P3Plot)
                    ' Curves and labels are added from lowest to highest, the same order as in the
                    ' z-score branch.
                    gSurface.Add(label1)
                    gSurface.Add(P15Plot)
                    gSurface.Add(label2)
                    gSurface.Add(MPlot)
                    gSurface.Add(label3)
                    gSurface.Add(P85Plot)
                    gSurface.Add(label4)
                    gSurface.Add(P97Plot)
                    gSurface.Add(label5)

                    ' Set up X and Y axis...
                    x1 = New LinearAxis(MPlot.SuggestXAxis())
                    ' X range comes from the median, Y range from P97.
                    y1 = New LinearAxis(P97Plot.SuggestYAxis())
            End Select

            ' Only these two age-based indicators get the divider. Its labels sit either side of x
            ' = 24.
            If _currentIndicator = GraphIndicator.LengthOrHeight4Age OrElse _currentIndicator = GraphIndicator.BMI4Age Then
                ' Draw vertical line at x = 24 months...
                Dim verticalLine As New VerticalLine(24.0, _VLINECOLOR)
                ' Slightly wider than the curves (2.3 against 2.0), so the divider stands out in
                ' its light grey.
                verticalLine.Pen.Width = 2.3F
                gSurface.Add(verticalLine)
                ' Label the length side of the line.
                Dim label12 As New LabelPointPlot()
                ' Anchored half a month left of the divider, with text placed to the left, so
                ' "LENGTH" ends just before the line.
                label12.AbscissaData = New Double() {23.5}
                ' Both labels use the first value of the lowest curve drawn, so they sit near the
                ' bottom of the curve band.
                If (_currentDisplay = GraphDisplayType.zScore) Then
                    label12.OrdinateData = New Double() {ordinate.SD3Neg(0)}
                Else
                    label12.OrdinateData = New Double() {ordinate.P03(0)}
                End If
                ' Upper-case text in a larger 16-pixel font, distinct from the 12-pixel curve
                ' labels.
                label12.TextData = New String() {Resources.Texts._Label_Length.ToUpper()}
                label12.Font = New Font("Arial", 16.0F, FontStyle.Bold, GraphicsUnit.Pixel)
                label12.Color = New SolidBrush(_OTHERPOINTLINECOLOR)
                label12.Marker.Type = Marker.MarkerType.None
                ' Place to the Left of the marker.
                label12.LabelTextPosition = LabelPointPlot.LabelPositions.Left
                label12.ShowInLegend = False
                gSurface.Add(label12)

                ' Label the height side of the line.
                Dim label13 As New LabelPointPlot()
                ' Mirror of the length label: half a month right of the divider, with text to the
                ' right.
                label13.AbscissaData = New Double() {24.5}
                ' Shares the ordinate, font, brush and marker setting with label12, so both labels
                ' stay aligned and styled the same.
                label13.OrdinateData = label12.OrdinateData
                label13.TextData = New String() {Resources.Texts._Label_Height.ToUpper()}
                label13.Font = label12.Font
                label13.Color = label12.Color
                label13.Marker.Type = label12.Marker.Type
                ' Place to the Right of the marker.
                label13.LabelTextPosition = LabelPointPlot.LabelPositions.Right
                label13.ShowInLegend = False
                gSurface.Add(label13)
            End If

            ' Docking and smoothing are set on every refresh. ShowMMLegend also changes Dock when
            ' a milestone chart has been shown.
            gSurface.Dock = DockStyle.Fill
            gSurface.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gSurface.ShowCoordinates = False

            ' Tick numbers are drawn on the far side of the tick marks.
            x1.TickTextNextToAxis = False ' remove numbers from being placed next to the axis
            ' Axis labels follow the indicator. Weight-for-length shows a "length/height" x label
            ' except in the results-only mode (standards Nothing).
            Select Case _currentIndicator
                Case GraphIndicator.Weight4Height ' Hidden, where _currentStandards = NCHS
                    x1.Label = Resources.Texts._Label_HeightCm
                    y1.Label = Resources.Texts._Label_WeightKg
                Case GraphIndicator.Weight4Length
                    x1.Label = If(_currentStandards = Nothing, Resources.Texts._Label_LengthCm, Resources.Texts._Label_LengthHeightCm)
                    y1.Label = Resources.Texts._Label_WeightKg
                Case GraphIndicator.Weight4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_WeightKg
                Case GraphIndicator.LengthOrHeight4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_LengthHeightCm
                Case GraphIndicator.BMI4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_BMIFull
                Case GraphIndicator.HC4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_HCCm
                Case GraphIndicator.MUAC4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_MUACCm
                Case GraphIndicator.TSF4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_TSFMm
                Case GraphIndicator.SSF4Age
                    x1.Label = Resources.Texts._Label_AgeMonths
                    y1.Label = Resources.Texts._Label_SSFMm
            End Select

            ' Curves stop at xTag1, and the six extra units leave room for the end labels placed
            ' to the right.
            x1.WorldMax = xTag1(0) + 6 ' six (6) ranges outside the graph (eg: 60 + 6 = 66)
            ' The Y axis starts at a fixed value per indicator instead of the suggested minimum.
            y1.WorldMin = GetOrdinateWorldMin(_currentIndicator)

            ' Fix the y maximum to 24 for BMI.
            If _currentIndicator = GraphIndicator.BMI4Age Then
                ' Replaces the suggested maximum for BMI-for-age with 24.
                y1.WorldMax = 24

            ElseIf _currentIndicator = GraphIndicator.SSF4Age _
                 AndAlso _anthroResults(_currentResultIndex).Sex = Gender.Boy Then
                ' For subscapular skinfold, only boys get a fixed maximum of 15. Girls keep the
                ' axis suggested from the curves.
                y1.WorldMax = 15
            End If

            ' Length/height x axes get a large tick every 10 units with 9 small ticks between,
            ' i.e. one per unit. Age axes get one every 12 with 11 small ticks, i.e. one per
            ' month.
            If _currentIndicator = GraphIndicator.Weight4Height _
                 OrElse _currentIndicator = GraphIndicator.Weight4Length Then
                x1.NumberOfSmallTicks = 9
                x1.LargeTickStep = 10
            Else
                x1.NumberOfSmallTicks = 11
                x1.LargeTickStep = 12
            End If
            ' Tick sizes match the milestone x axis, so both chart types look alike.
            x1.SmallTickSize = 4
            x1.LargeTickSize = 8


            ' The axes are attached before DrawMeasures adds its points.
            gSurface.XAxis1 = x1
            gSurface.YAxis1 = y1

            ' DrawMeasures sets this flag when some result was skipped for having its x value
            ' outside the plotted range.
            Dim foundOutOfRangeMeasure As Boolean
            ' Zero means no result had a valid score and coordinate. The curves are removed, and
            ' only the empty-graph title is shown.
            If DrawMeasures(foundOutOfRangeMeasure) = 0 Then
                ' No results were available for the
                ' selected indicators.. 
                gSurface.Clear()
                gSurface.Title = Resources.Texts._Label_EmptyGraph
                gSurface.Refresh()
            Else
                ' The out-of-range note is appended to the x label, so the user can tell some
                ' measures were left off.
                If foundOutOfRangeMeasure Then
                    x1.Label = x1.Label & " " & Resources.Texts.GraphDialog_MsgOutOfRange
                End If

                ' Title font: the template font with regular style, in grey, so it stays less
                ' prominent than the curve labels.
                gSurface.TitleFont = New Font(_DEFAULTFONT, FontStyle.Regular)
                gSurface.TitleColor = Color.Gray

                ' The title names the standards behind the curves. Every mode other than Melvadex,
                ' including Nothing, shows the NCHS title.
                If _currentStandards = AnthroMode.Melvadex Then
                    gSurface.Title = Resources.Texts._Label_StandardsMELVADEX
                Else
                    gSurface.Title = Resources.Texts._Label_StandardsNCHS
                End If

                ' Drag without a modifier selects a zoom rectangle. Control-drag pans horizontally
                ' and vertically. The reset button restores the original view.
                gSurface.AddInteraction(New RubberBandSelection(Keys.None))
                gSurface.AddInteraction(New HorizontalDrag(Keys.Control))
                gSurface.AddInteraction(New VerticalDrag(Keys.Control))

                gSurface.Refresh()
            End If
        End Sub

        ''' <summary>
        ''' Returns the fixed lower bound of the Y axis for an indicator. Indicators not listed fall
        ''' back to 0, like weight-for-length and weight-for-age.
        ''' </summary>
        Private Shared Function GetOrdinateWorldMin(ByVal indicator As GraphIndicator) As Double
            Select Case indicator
                Case GraphIndicator.Weight4Height
                    Return 3.5
                Case GraphIndicator.Weight4Length, GraphIndicator.Weight4Age
                    Return 0
                Case GraphIndicator.LengthOrHeight4Age
                    Return 40
                Case GraphIndicator.BMI4Age
                    Return 8
                Case GraphIndicator.HC4Age
                    Return 28
                Case GraphIndicator.MUAC4Age
                    Return 8
                Case GraphIndicator.TSF4Age
                    Return 3
                Case GraphIndicator.SSF4Age
                    Return 2.5R
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>
        ''' Draw all of the child's measurement(s).
        ''' </summary>
        ''' <returns>The number of measures available for drawing.</returns>
        Private Function DrawMeasures(ByRef outOfRange As Boolean) As Integer
            ' The two lists grow in step: position k holds the x and y of the k-th plotted result.
            ' The point plot and the connecting line are built from them.
            Dim validXList As New List(Of Double)
            Dim validPointList As New List(Of Double)

            ' ByRef output is reset first, so it reports only skips from this call.
            outOfRange = False

            ' Walks results in array order. In single-point mode, all but the current index are
            ' skipped.
            For index As Integer = 0 To _anthroResults.Length - 1
                If Not _showMultiplePoints Then
                    If _currentResultIndex <> index Then Continue For
                End If

                Dim result As AnthropometricResult = _anthroResults(index)

                ' Decimal.MinValue is the "no z-score" sentinel. Such results are skipped without
                ' setting outOfRange.
                If result.GetZScore([Global].GraphIndicatorToIndicator(_currentIndicator)) = Decimal.MinValue Then
                    'Out of range case.
                    Continue For
                End If

                Dim xValue As Double
                Dim yy As Double

                Select Case _currentIndicator
                    ' Weight-for-height and weight-for-length use the length/height on the x axis.
                    ' All other indicators use age in months.
                    Case GraphIndicator.Weight4Height
                        ' Here xValue holds the height in cm. Under Melvadex a length
                        ' reading is moved onto the height scale by subtracting 0.7 cm, so a
                        ' length of 80.0 plots at 79.3.
                        If result.IsLength AndAlso _currentStandards = AnthroMode.Melvadex Then
                            ' The length is converted to a height.
                            xValue = CDbl(result.LengthOrHeightAdjusted - AnthroComputation.HEIGHTCORRECTION)
                        Else
                            ' Readings already on the target scale, or any reading when the
                            ' standards are not Melvadex, are plotted unchanged.
                            xValue = CDbl(result.LengthOrHeightAdjusted)
                        End If
                        ' Values beyond the height bounds are skipped and reported through
                        ' outOfRange.
                        If xValue < AnthroComputation.MINHEIGHT OrElse xValue > AnthroComputation.MAXHEIGHT Then
                            'Out of range case.
                            outOfRange = True
                            Continue For
                        End If

                    Case GraphIndicator.Weight4Length
                        ' This is the reverse conversion: a height of 80.0 plots at a length of
                        ' 80.7 under Melvadex.
                        If (Not result.IsLength) AndAlso _currentStandards = AnthroMode.Melvadex Then
                            ' The height is converted to a length.
                            xValue = CDbl(result.LengthOrHeightAdjusted + AnthroComputation.HEIGHTCORRECTION)
                        Else
                            ' Without Melvadex, or for a reading that is already a length, the
                            ' value is used as is.
                            xValue = CDbl(result.LengthOrHeightAdjusted)
                        End If
                        ' Under Melvadex, the length bounds apply whatever the sex.
                        If _currentStandards = AnthroMode.Melvadex Then
                            If xValue < AnthroComputation.MINLENGTH OrElse xValue > AnthroComputation.MAXLENGTH Then
                                'Out of range case.
                                outOfRange = True
                                Continue For
                            End If
                        End If
                        ' Under NCHS, the bounds depend on sex, using the male or female
                        ' constants. Sexes other than Boy and Girl pass this check unchanged.
                        If _currentStandards = AnthroMode.NCHS _
                            AndAlso ((result.Sex = Gender.Boy AndAlso (xValue < AnthroComputation.NCHSMINLENGTHORHEIGHT_MALE OrElse xValue > AnthroComputation.NCHSMAXLENGTHORHEIGHT_MALE)) _
                                OrElse (result.Sex = Gender.Girl AndAlso (xValue < AnthroComputation.NCHSMINLENGTHORHEIGHT_FEMALE OrElse xValue > AnthroComputation.NCHSMAXLENGTHORHEIGHT_FEMALE))) Then
                            'Out of range case.
                            outOfRange = True
                            Continue For
                        End If

                    ' The age in days is converted to fractional months, without rounding, so the
                    ' point lands between month ticks.
                    Case Else
                        ' computed exactly for proper placement on the graph
                        xValue = CDbl(result.AgeInDays / AnthroComputation.DAYSINMONTH)
                        If xValue < 0 OrElse xValue > 1856 Then
                            'Out of range case.
                            outOfRange = True
                            Continue For
                        End If
                End Select

                ' NaN marks "no y value". It stays NaN only for an indicator without a case below,
                ' and the result is then skipped.
                yy = Double.NaN

                ' Getting the yy coordinate.
                Select Case _currentIndicator
                    ' All three weight-based indicators plot the weight. Only their x values
                    ' differ.
                    Case GraphIndicator.Weight4Height, GraphIndicator.Weight4Length, GraphIndicator.Weight4Age
                        yy = CDbl(result.Weight)
                    Case GraphIndicator.LengthOrHeight4Age
                        yy = CDbl(result.LengthOrHeightAdjusted)
                    Case GraphIndicator.BMI4Age
                        ' BMI is computed from weight and adjusted length/height, not read from
                        ' the result.
                        yy = CDbl(AnthroComputation.ComputeExactBMI(result.Weight, result.LengthOrHeightAdjusted))
                    Case GraphIndicator.HC4Age
                        yy = CDbl(result.HC)
                    Case GraphIndicator.MUAC4Age
                        yy = CDbl(result.MUAC)
                    Case GraphIndicator.TSF4Age
                        yy = CDbl(result.TSF)
                    Case GraphIndicator.SSF4Age
                        yy = CDbl(result.SSF)
                End Select

                ' The point is skipped before anything is recorded, so the lists and the drawn
                ' lines stay consistent.
                If Double.IsNaN(yy) Then Continue For

                ' The return value counts only results reaching this point. It feeds the
                ' empty-graph check in DrawIndicatorGraph.
                validXList.Add(xValue)
                validPointList.Add(yy)

                ' Draw this point...
                Dim vertLine As New NPlot.VerticalLine(xValue)
                ' Each plotted point gets crossing vertical and horizontal lines. The current one
                ' is red and carries the legend text.
                If index = _currentResultIndex Then
                    ' The selected point...
                    vertLine.Pen.Color = _CURPOINTLINECOLOR
                    ' Construct tool tip...
                    Dim toolTip As New System.Text.StringBuilder()
                    ' The leading line break starts the legend entry on its own line.
                    toolTip.Append(vbCrLf)
                    ' Age is shown only for positive ages, in whole months: Fix truncates, so 7.9
                    ' months reads as 7.
                    If result.AgeInDays > 0D Then
                        toolTip.AppendFormat("{0}, ", Utils.GetLocalizedAgeFromMonths(CInt(Fix(result.AgeInDays / AnthroComputation.DAYSINMONTH))))
                    End If
                    If _currentDisplay = GraphDisplayType.zScore Then
                        ' The z-score is shown with two decimals.
                        toolTip.AppendFormat("{0}: {1}", Resources.Texts._Label_zScore, result.GetZScore([Global].GraphIndicatorToIndicator(_currentIndicator)).ToString("N2"))
                    Else
                        Dim percentile As Decimal = result.GetPercentile([Global].GraphIndicatorToIndicator(_currentIndicator))
                        ' The percentile is shown with one decimal, or the localized "not
                        ' available" text when it is the Decimal.MinValue sentinel.
                        toolTip.AppendFormat("{0}: {1}", Resources.Texts._Label_Percentile, If(percentile = Decimal.MinValue, Resources.Texts._Value_NA, percentile.ToString("N1")))
                    End If
                    vertLine.Label = toolTip.ToString()
                    ' Only this line appears in the legend. All curves and other lines set
                    ' ShowInLegend False.
                    vertLine.ShowInLegend = True
                Else
                    ' Other results' lines are translucent grey and have no label.
                    vertLine.Pen.Color = _OTHERPOINTLINECOLOR
                End If
                ' Set after the colour branch, so current and other lines share the dash-dot
                ' style.
                vertLine.Pen.DashStyle = Drawing2D.DashStyle.DashDot
                gSurface.Add(vertLine)

                Dim horizLine As New NPlot.HorizontalLine(yy)
                ' The horizontal line is given the vertical line's pen object, so it inherits
                ' colour and dash style.
                horizLine.Pen = vertLine.Pen
                gSurface.Add(horizLine)
            Next index

            ' Draw the lines connecting the dots.
            Dim pointPlot As New PointPlot(New Marker(Marker.MarkerType.Circle, 8, Color.Navy))
            ' All valid points are drawn as navy circles, size 8, in the order collected.
            pointPlot.AbscissaData = validXList.ToArray()
            pointPlot.OrdinateData = validPointList.ToArray()
            pointPlot.ShowInLegend = False
            gSurface.Add(pointPlot)

            ' The connecting line needs multiple-point mode and at least two points. It joins them
            ' in array order, which is chronological for tracks.
            If _showMultiplePoints AndAlso validXList.Count > 1 Then
                Dim linesPlot As New LinePlot()
                linesPlot.Color = Color.FromArgb(160, Color.Navy)
                linesPlot.Pen.Width = 2
                linesPlot.AbscissaData = pointPlot.AbscissaData
                linesPlot.OrdinateData = pointPlot.OrdinateData
                linesPlot.ShowInLegend = False
                gSurface.Add(linesPlot)
            End If

            ' Hides the milestone legend panel that ShowMMLegend may have shown earlier.
            pnlLabel.Visible = False

            ' Returns only the count. outOfRange is already set.
            Return validXList.Count
        End Function

        ''' <summary>
        ''' Draws the motor-milestone chart. One coloured box per milestone, coloured by its
        ''' computed state, with dashed age markers for the measurements over an age axis.
        ''' </summary>
        Private Sub DrawMilestones()
            ' Clears the surface, dropping any indicator curves or earlier boxes.
            gSurface.Clear()
            gSurface.ShowCoordinates = False
            gSurface.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' Fixed age window from 2 to 19 months.
            Dim xAxis As New LinearAxis(2, 19)
            xAxis.Label = Resources.Texts._Label_AgeMonths
            xAxis.LabelFont = CType(_DEFAULTFONT.Clone(), Font)
            xAxis.TickTextNextToAxis = False
            xAxis.Color = _AXISCOLOR
            ' A large tick every 3 months with 2 small ticks between gives a tick every month.
            xAxis.NumberOfSmallTicks = 2
            xAxis.LargeTickStep = 3
            xAxis.SmallTickSize = 4
            xAxis.LargeTickSize = 8
            gSurface.XAxis1 = xAxis

            ' The states array is indexed by milestone enum value in the loop below.
            Dim states As MotorMilestoneState()

            ' If we have a Child and a Visit, it's a Track.
            ' Otherwise it's a nutrition survey Record.
            If Not _currentVisit Is Nothing Then
                ' Track: states come from the child and the current visit.
                states = Motor.ComputeMMStates(_currentChild, _currentVisit)
            Else
                ' Survey: only the record is used. The constructors set exactly one of visit or
                ' record before this chart can be picked.
                states = Motor.ComputeMMStates(_currentRecord)
            End If

            ' Each milestone gets its own row: bottom at its enum value plus one, height 0.7.
            ' Value 0 fills y 1 to 1.7, value 1 fills 2 to 2.7, leaving a 0.3 gap.
            For Each milestone As MotorMilestone In [Enum].GetValues(GetType(MotorMilestone))
                DrawMMBox(Motor.MM_COORDINATES(milestone), milestone + 1, 0.7, states(milestone), Utils.GetLocalizedMMName(milestone))
            Next milestone

            ' Indicate the measurement age(s) on x-axis
            Dim foundOutOfRangeMeasure As Boolean
            ' Same single/multiple filter as DrawMeasures. Here only a vertical age line is drawn,
            ' with no horizontal line.
            For index As Integer = 0 To _anthroResults.Length - 1
                If Not _showMultiplePoints Then
                    If _currentResultIndex <> index Then Continue For
                End If

                Dim result As AnthropometricResult = _anthroResults(index)
                ' Negative ages are skipped silently, without the out-of-range note.
                If result.AgeInDays < 0D Then Continue For
                ' Ages above 731 days are skipped and flagged, and the x label then carries the
                ' out-of-range note.
                If result.AgeInDays > 731D Then
                    foundOutOfRangeMeasure = True
                    Continue For
                End If

                ' Fractional months, the same conversion as the indicator graph.
                Dim vertLine As New NPlot.VerticalLine(CDbl(result.AgeInDays / AnthroComputation.DAYSINMONTH))
                If index = _currentResultIndex Then
                    vertLine.Pen.Color = _CURPOINTLINECOLOR

                    ' add age to graph
                    Dim label As New LabelPointPlot()
                    ' The current age text is anchored one month right of the left edge at the top
                    ' of the Y axis as it stands here, with text below and to the right.
                    label.AbscissaData = New Double() {gSurface.XAxis1.WorldMin + 1}
                    label.OrdinateData = New Double() {gSurface.YAxis1.WorldMax}
                    ' Age is shown in whole months, truncated by Fix.
                    label.TextData = New String() {Utils.GetLocalizedAgeFromMonths(CInt(Fix(result.AgeInDays / AnthroComputation.DAYSINMONTH)))}
                    label.Font = CType(_DEFAULTFONT.Clone(), Font)
                    label.Marker.Type = Marker.MarkerType.None
                    label.LabelTextPosition = LabelPointPlot.LabelPositions.BelowRight
                    gSurface.Add(label)
                Else
                    vertLine.Pen.Color = _OTHERPOINTLINECOLOR
                End If
                ' Plain dash here, where the indicator graph uses dash-dot.
                vertLine.Pen.DashStyle = Drawing2D.DashStyle.Dash
                gSurface.Add(vertLine)
            Next index

            ' Same out-of-range note as in DrawIndicatorGraph, on this chart's x axis.
            If foundOutOfRangeMeasure Then
                xAxis.Label = xAxis.Label & " " & Resources.Texts.GraphDialog_MsgOutOfRange
            End If

            ' The Y axis is fixed to 0.6 through 7 and hidden, enclosing the milestone rows that
            ' start at 1. The rows only need vertical spacing, not a scale.
            gSurface.YAxis1.WorldMin = 0.6
            gSurface.YAxis1.WorldMax = 7
            gSurface.YAxis1.Hidden = True

            ' Shows the colour key panel, which DrawMeasures hides again on the next indicator
            ' graph.
            ShowMMLegend(True)
        End Sub

        ''' <summary>
        ''' Draws one milestone box: a state-coloured fill between xLeft and xRight, a grey frame,
        ''' black marks at the left and right coordinate pairs, and the milestone name centred under
        ''' the top edge. With bottom 1 and height 0.7: yTop 1.7, yMiddle 1.35, yUpper 1.525, yLower
        ''' 1.175.
        ''' </summary>
        Private Sub DrawMMBox(ByVal coordinates As Double(), ByVal bottom As Double, ByVal height As Double, ByVal mmState As MotorMilestoneState, ByVal legend As String)
            ' coordinates:     [xTopLeft, xBottomLeft, xLeft, xRight, xTopRight, xBottomRight]
            ' outerCoordinates: y values of the curves at the left and right edges of the box
            Dim xLeft As Double = coordinates(2)
            ' xLeft and xRight bound the coloured fill and the frame.
            Dim xRight As Double = coordinates(3)

            ' yUpper and yLower sit a quarter of the height above and below the middle. The side
            ' marks use them.
            Dim yTop As Double = bottom + height
            Dim yMiddle As Double = bottom + height / 2.0
            Dim yUpper As Double = yMiddle + height / 4.0
            Dim yLower As Double = yMiddle - height / 4.0

            ' Each side mark uses two x values, one for its first three points and one for its
            ' last three.
            Dim xTopLeft As Double = coordinates(0)
            Dim xBottomLeft As Double = coordinates(1)
            Dim xTopRight As Double = coordinates(4)
            Dim xBottomRight As Double = coordinates(5)

            ' The y values pair with the six x values in order: (xTopLeft, yLower), (xTopLeft,
            ' yUpper), (xTopLeft, yMiddle), then (xBottomLeft, yMiddle), (xBottomLeft, yLower),
            ' (xBottomLeft, yUpper). The right side works the same way.
            Dim outerCoordinates As Double() = New Double(5) {yLower, yUpper, yMiddle, yMiddle, yLower, yUpper}

            ' Draw box frame...
            Dim vertLinePlot As New LinePlot()
            ' Five points, the last repeating the first, so the frame is a closed rectangle.
            vertLinePlot.AbscissaData = New Double() {xLeft, xLeft, xRight, xRight, xLeft}
            ' Ordinates are boxed Double values in an Object array, in the same order as the
            ' abscissae.
            vertLinePlot.OrdinateData = New Object() {bottom, yTop, yTop, bottom, bottom}
            vertLinePlot.Pen.Color = _OTHERPOINTLINECOLOR

            Dim leftCurveLinePlot As New LinePlot()
            ' Left mark, drawn in black at width 1.2, over the fill and frame.
            leftCurveLinePlot.AbscissaData = New Double() {xTopLeft, xTopLeft, xTopLeft, xBottomLeft, xBottomLeft, xBottomLeft}
            leftCurveLinePlot.OrdinateData = outerCoordinates
            leftCurveLinePlot.Pen.Width = 1.2F
            leftCurveLinePlot.Pen.Color = Color.Black

            Dim rightCurveLinePlot As New LinePlot()
            ' Right mark, built the same way from the right-hand coordinates.
            rightCurveLinePlot.AbscissaData = New Double() {xTopRight, xTopRight, xTopRight, xBottomRight, xBottomRight, xBottomRight}
            rightCurveLinePlot.OrdinateData = outerCoordinates
            rightCurveLinePlot.Pen.Width = 1.2F
            rightCurveLinePlot.Pen.Color = Color.Black

            ' Draw description...
            Dim [text] As New LabelPointPlot()
            ' The name is centred at the midpoint between xLeft and xRight, with the text below
            ' the top edge, inside the box.
            [text].AbscissaData = New Double() {xLeft + (xRight - xLeft) / 2.0}
            [text].OrdinateData = New Double() {yTop}
            [text].TextData = New String() {legend}
            [text].LabelTextPosition = LabelPointPlot.LabelPositions.Below
            [text].Font = CType(_DEFAULTFONT.Clone(), Font)
            [text].Marker.Type = Marker.MarkerType.None

            ' Draw the shaded region
            Dim pU As New LinePlot(New Double() {yTop, yTop}, New Double() {xLeft, xRight})
            ' The fill lies between two flat lines, at yTop and at bottom, spanning xLeft to
            ' xRight. LinePlot takes y first, then x.
            Dim pL As New LinePlot(New Double() {bottom, bottom}, New Double() {xLeft, xRight})
            Dim fr As New FilledRegion(pU, pL)
            ' The fill colour comes from the milestone state, using the same mapping as the legend
            ' swatches in ShowMMLegend.
            fr.Brush = New SolidBrush(Utils.GetMMColorFromState(mmState))

            ' The fill is added before the frame, marks and label, so they draw on top of it.
            gSurface.Add(fr)

            gSurface.Add(vertLinePlot)
            gSurface.Add(leftCurveLinePlot)
            gSurface.Add(rightCurveLinePlot)
            gSurface.Add([text])
        End Sub

        ''' <summary>
        ''' Shows or hides the colour key for milestone states. Swatch colours come from the same
        ''' state-to-colour mapping used by DrawMMBox.
        ''' </summary>
        Private Sub ShowMMLegend(ByVal visible As Boolean)
            pnlLabel.Visible = visible
            ' Dock goes to None while the panel and labels are updated, and back to Fill at the
            ' end, so the surface docks again with the panel in place.
            gSurface.Dock = DockStyle.None

            ' The first four rows are always filled in, for both tracks and survey records.
            lblColor1.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAssessed)
            lblLegend1.Text = Resources.Texts.GraphDialog_MMLegendNA
            lblColor2.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAchievedBelowOrInside)
            lblLegend2.Text = Resources.Texts.GraphDialog_MMLegendNABI
            lblColor3.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAchievedAbove)
            lblLegend3.Text = Resources.Texts.GraphDialog_MMLegendNAA
            lblColor4.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.Achieved)
            lblLegend4.Text = Resources.Texts.GraphDialog_MMLegendA

            ' The last two states appear only for tracks. For survey records, those legend rows
            ' are hidden.
            If Not _currentVisit Is Nothing Then
                lblColor5.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.AchievedAbove)
                lblLegend5.Text = Resources.Texts.GraphDialog_MMLegendAA
                lblColor6.BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAssessedAndAbove)
                lblLegend6.Text = Resources.Texts.GraphDialog_MMLegendNAR
            Else
                lblColor5.Visible = False
                lblLegend5.Visible = False
                lblColor6.Visible = False
                lblLegend6.Visible = False
            End If

            ' Re-docks the surface to fill the remaining client area.
            gSurface.Dock = DockStyle.Fill
        End Sub

        ''' <summary>
        ''' Single redraw entry point for the tool-strip handlers. The wait notice lasts only for
        ''' the Using block.
        ''' </summary>
        Private Sub RefreshGraph()
            Using New VelleRa.PC.Controls.WaitNotice(Me)
                ' _currentGraphIsMM picks the chart type. Both draw methods clear the surface
                ' first, so switching between them leaves nothing behind.
                If Not _currentGraphIsMM Then
                    DrawIndicatorGraph()
                Else
                    DrawMilestones()
                End If

                ' Refreshes once more after drawing, in addition to DrawIndicatorGraph's own
                ' calls.
                gSurface.Refresh()
            End Using
        End Sub

        ''' <summary>
        ''' Fills the three drop-downs from the constructor's state, then selects the matching items
        ''' through RefreshToolStrip. Each constructor calls it once, after its fields are set.
        ''' </summary>
        Private Sub InitToolStrip()
            ' Clearing first keeps the item positions in line with the enum offsets used
            ' elsewhere.
            tscIndicator.Items.Clear()
            ' The extra leading weight-for-height item exists only when standards are Nothing. It
            ' is the reason for the opIndex offset of 1.
            If _currentStandards = Nothing Then tscIndicator.Items.Add(Utils.GetLocalizedIndicatorName(GraphIndicator.Weight4Height))
            ' Under NCHS, only three indicators are listed, and weight-for-length-or-height gets a
            ' combined "W4L/height" caption. Every other mode lists all indicators.
            For Each indicatorItem As Indicator In [Enum].GetValues(GetType(Indicator))
                If _currentStandards <> AnthroMode.NCHS OrElse _
                    (indicatorItem = Indicator.Weight4LengthOrHeight OrElse indicatorItem = Indicator.Weight4Age OrElse indicatorItem = Indicator.LengthOrHeight4Age) Then

                    If indicatorItem = Indicator.Weight4LengthOrHeight AndAlso _currentStandards = AnthroMode.NCHS Then
                        tscIndicator.Items.Add(String.Format("{0}/{1}", Resources.Texts._Label_W4L, Resources.Texts._Label_Height.ToLower()))
                    Else
                        tscIndicator.Items.Add(Utils.GetLocalizedIndicatorName(indicatorItem))
                    End If
                End If
            Next indicatorItem

            ' The milestone item is appended last, and only when a visit or record is set. Both
            ' tscIndicator_SelectedIndexChanged and RefreshToolStrip rely on its last position.
            If Not _currentVisit Is Nothing OrElse Not _currentRecord Is Nothing Then
                tscIndicator.Items.Add(Resources.Texts._Label_MM)
            End If

            ' Display items are added in enum order, so the index maps straight to
            ' GraphDisplayType.
            tscDisplay.Items.Clear()
            tscDisplay.Items.Add(Resources.Texts._Label_zScore)
            tscDisplay.Items.Add(Resources.Texts._Label_Percentile)

            ' Item 0 is single point, item 1 multiple points, matching the check in
            ' tscDrawMultiple_SelectedIndexChanged.
            tscDrawMultiple.Items.Clear()
            tscDrawMultiple.Items.Add(Resources.Texts._Label_GraphSinglePoint)
            tscDrawMultiple.Items.Add(Resources.Texts._Label_GraphMultiplePoints)

            ' The multiple-points selector and its separator are shown only when there is more
            ' than one result.
            If _anthroResults.Length > 1 Then
                tslDrawMultiple.Visible = True
                tscDrawMultiple.Visible = True
                tss3.Visible = True
            End If

            ' Syncs the selections with the fields.
            RefreshToolStrip()
        End Sub

        ''' <summary>
        ''' Selects the drop-down items that match the current fields, the reverse of the
        ''' SelectedIndexChanged handlers.
        ''' </summary>
        Private Sub RefreshToolStrip()
            ' Same offset as in tscIndicator_SelectedIndexChanged. It is needed because of the
            ' extra first item when standards are Nothing.
            Dim opIndex As Integer = If(_currentStandards = Nothing, 1, 0) ' offset of the extra first indicator item
            If Not _currentGraphIsMM Then
                ' Adds the offset to the enum value and clamps the result to 0.
                tscIndicator.SelectedIndex = Math.Max(0, _currentIndicator + opIndex)
            Else
                ' The milestone chart is always the last item.
                tscIndicator.SelectedIndex = tscIndicator.Items.Count - 1
            End If

            tscDisplay.SelectedIndex = _currentDisplay
            ' Matches the indicator handler: the display selector is disabled for milestone
            ' charts.
            tscDisplay.Enabled = Not _currentGraphIsMM

            ' Index 1 selects "multiple points" and 0 "single point", mirroring
            ' _showMultiplePoints.
            tscDrawMultiple.SelectedIndex = If(_showMultiplePoints, 1, 0)
        End Sub

    End Class

End Namespace
