' Builds tab-separated report text for the current survey from AnthroAnalysis results, and writes
' a motor milestone report to a file that is then opened in Excel. Each table builder takes one
' total result and then one result per age group or cluster from _currentSurvey. It fills shared
' templates or format strings with localized Texts labels. Age rows are labelled from the bounds
' in Options.AgeGroups. Cluster rows take their labels from AnthroAnalysis.ClusterNumbers, which
' must stay in step with the order of the per-cluster results. The milestone report merges the
' record numbers of each milestone into one composite line before the file is written.
Imports System.Text
Imports System.IO


Imports System.Collections.Generic
Imports VelleRa.BLL
Imports VelleRa.BLL.Core

Imports VelleRa.PC.Report
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Resources

Imports System.Windows.Forms

Namespace Forms
Partial Public Class NSMain
    Inherits FormX

#Region "Private consts"

#End Region

#Region "Private attributes"

#End Region

#Region "Private methods"


    ''' <summary>
    ''' Returns a header block plus one row for the total and one per age group or cluster, with
    ''' every indicator side by side in a 24-column row from _WHOREPORT_BLOCKLINE. With byCluster
    ''' set, sex is ignored. Otherwise a defined sex narrows both the total and the rows to that
    ''' sex.
    ''' </summary>
    Private Function GetMELVADEXReport(ByVal sex As Gender, ByVal byCluster As Boolean) As String
        Dim prevsByIndicator As New List(Of List(Of AnalysisResult))
        Dim inds As Integer() = Nothing
        ' The order of these values decides which block of columns each indicator fills. The first
        ' fills the W4A columns, the second H4A and the third W4H. Only under the MELVADEX standards does a
        ' fourth fill BMI4A, and the rows below read element 3 only in that mode.
        If AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then
            inds = New Integer() {1, 2, 0, 3}
        Else
            inds = New Integer() {1, 2, 0}
        End If
        For Each x In inds
            ' Each integer becomes the Indicator member with that underlying value: GetName finds
            ' its name and Parse reads it back. An integer with no member makes GetName return
            ' Nothing, and Parse then throws.
            Dim ind As Indicator = CType([Enum].Parse(GetType(Indicator), [Enum].GetName(GetType(Indicator), x)), Indicator)
            ' Element 0 of this list is always the total. The elements after it follow the order
            ' of the age groups or clusters, and the row loop below depends on that offset of one.
            Dim indicatorPrevs As List(Of AnalysisResult) = New List(Of AnalysisResult)
            ' Cluster mode filters with Gender.Undefined and True and passes True after the
            ' analysis type, the same flags GetReportForIndicator uses when byCluster is set.
            If byCluster Then
                indicatorPrevs.Add(AnthroAnalysis.ComputePrevalences(AnthroAnalysis.GetFilteredRecords(_currentSurvey, Gender.Undefined, True).ToArray(), True, ind, _currentSurvey.Options, NSAnalysisType.MELVADEXGlobalDatabase, True, False))
                indicatorPrevs.AddRange(AnthroAnalysis.GetPrevalencesValuesByCluster(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, NSAnalysisType.MELVADEXGlobalDatabase))
            ElseIf sex <> Gender.Undefined Then
                ' The total covers only records of the requested sex. The rows come from the
                ' age-group-and-sex breakdown, so both agree on the population.
                indicatorPrevs.Add(AnthroAnalysis.ComputePrevalences(AnthroAnalysis.GetFilteredRecords(_currentSurvey, sex, False).ToArray(), True, ind, _currentSurvey.Options, NSAnalysisType.MELVADEXGlobalDatabase, False, False))
                indicatorPrevs.AddRange(AnthroAnalysis.GetPrevalencesValuesByAgeGroupsAndSex(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, NSAnalysisType.MELVADEXGlobalDatabase, sex, False))
            Else
                ' With no sex and no clustering, the total is taken over every survey record with
                ' no filtering.
                indicatorPrevs.Add(AnthroAnalysis.ComputePrevalences(_currentSurvey.Records.ToArray(), True, ind, _currentSurvey.Options, NSAnalysisType.MELVADEXGlobalDatabase, False, False))
                indicatorPrevs.AddRange(AnthroAnalysis.GetPrevalencesValuesByAgeGroups(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, NSAnalysisType.MELVADEXGlobalDatabase, False))
            End If
            ' An indicator without measured children has no prevalence, mean or SD: Decimal.MinValue, which
            ' the written report leaves blank, rather than the -1 and 0 of the result.
            For i As Integer = 0 To indicatorPrevs.Count - 1
                Dim r As AnalysisResult = indicatorPrevs(i)
                If r.PopCount = 0 Then r.SD3Neg = Decimal.MinValue : r.SD2Neg = Decimal.MinValue : r.SD1 = Decimal.MinValue : r.SD2 = Decimal.MinValue : r.SD3 = Decimal.MinValue : r.PopMean = Decimal.MinValue : r.PopSD = Decimal.MinValue
                ' Storing r back keeps the change whether AnalysisResult is a class or a
                ' structure. For a structure, r is only a copy.
                indicatorPrevs(i) = r
            Next
            ' Every list in prevsByIndicator has the same length here, because each indicator uses
            ' the same breakdown. Indexing prevsByIndicator(k)(i) below relies on this.
            prevsByIndicator.Add(indicatorPrevs)
        Next

        Dim retSb As New StringBuilder()
        ' The first header column names the row labels. It reads as clusters or as age groups
        ' depending on the mode, and the other placeholders become the indicator labels.
        Dim reportLine1 As String = _WHOREPORT_BLOCKHEADER1.Replace("##AGEGROUPS##", If(byCluster, Texts._Label_Cluster, Texts._Reports_AgeGroups))
        reportLine1 = reportLine1.Replace("##N##", Texts._Reports_Nb)
        reportLine1 = reportLine1.Replace("##W4A##", Texts._Label_W4A)
        reportLine1 = reportLine1.Replace("##H4A##", Texts._Label_LH4A)
        reportLine1 = reportLine1.Replace("##W4H##", Texts._Label_W4LH)
        reportLine1 = reportLine1.Replace("##BMI4A##", Texts._Label_BMI4A)
        retSb.AppendLine(reportLine1)
        Dim reportLine2 As String = _WHOREPORT_BLOCKHEADER2.Replace("##SD##", Texts._Reports_SD)
        reportLine2 = reportLine2.Replace("##MEAN##", Texts._Reports_Mean)
        retSb.AppendLine(reportLine2)

        Dim rowText As String = String.Empty
        Dim pCount As Decimal = 0
        If byCluster Then
            rowText = Texts._Reports_Total
            ' A count below 2 means no cluster results came back beside the total. The report is
            ' then only the two header lines, with no total row.
            If prevsByIndicator(0).Count < 2 Then
                Return retSb.ToString()
            End If
        Else
            ' The total label spans the first and last age bounds. With AgeGroups {0, 6, 12, 24}
            ' it reads "Total (0-24)".
            rowText = String.Format("{0} ({1}-{2})", Texts._Reports_Total, _currentSurvey.Options.AgeGroups(0), _currentSurvey.Options.AgeGroups(_currentSurvey.Options.AgeGroups.Length - 1))
        End If
        ' The child count is the W4A total's measured children plus oedema cases. This one count
        ' alone decides whether the whole total row is blank.
        pCount = prevsByIndicator(0)(0).PopCount + prevsByIndicator(0)(0).PopOedemaCount
        ' With no children, the row keeps its label and a 0 count and fills the other 22 cells
        ' with empty text, so the column layout is unchanged.
        If Round2(pCount) = 0 Then
            retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                     rowText, _
                     0, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty, _
                     String.Empty)
        ElseIf AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then
            ' Prevalences go out as computed and only means and SDs pass through Round2. W4A and
            ' H4A fill four cells each (two negative cut-offs, mean, SD), while W4H and BMI4A fill
            ' seven (five cut-offs, mean, SD).
            retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                        rowText, _
                        AnthroComputation.Round(pCount, 0), _
                        prevsByIndicator(0)(0).SD3Neg, _
                        prevsByIndicator(0)(0).SD2Neg, _
                        Round2(prevsByIndicator(0)(0).PopMean), _
                        Round2(prevsByIndicator(0)(0).PopSD), _
                            prevsByIndicator(1)(0).SD3Neg, _
                        prevsByIndicator(1)(0).SD2Neg, _
                        Round2(prevsByIndicator(1)(0).PopMean), _
                        Round2(prevsByIndicator(1)(0).PopSD), _
                        prevsByIndicator(2)(0).SD3Neg, _
                        prevsByIndicator(2)(0).SD2Neg, _
                        prevsByIndicator(2)(0).SD1, _
                        prevsByIndicator(2)(0).SD2, _
                        prevsByIndicator(2)(0).SD3, _
                        Round2(prevsByIndicator(2)(0).PopMean), _
                        Round2(prevsByIndicator(2)(0).PopSD), _
                        prevsByIndicator(3)(0).SD3Neg, _
                        prevsByIndicator(3)(0).SD2Neg, _
                        prevsByIndicator(3)(0).SD1, _
                        prevsByIndicator(3)(0).SD2, _
                        prevsByIndicator(3)(0).SD3, _
                        Round2(prevsByIndicator(3)(0).PopMean), _
                        Round2(prevsByIndicator(3)(0).PopSD))
        Else
            ' When not under the MELVADEX standards there is no fourth indicator list, so the seven BMI4A cells
            ' are left empty to keep the column count at 24.
            retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                         rowText, _
                                 AnthroComputation.Round(pCount, 0), _
                         prevsByIndicator(0)(0).SD3Neg, _
                         prevsByIndicator(0)(0).SD2Neg, _
                         Round2(prevsByIndicator(0)(0).PopMean), _
                         Round2(prevsByIndicator(0)(0).PopSD), _
                             prevsByIndicator(1)(0).SD3Neg, _
                         prevsByIndicator(1)(0).SD2Neg, _
                         Round2(prevsByIndicator(1)(0).PopMean), _
                         Round2(prevsByIndicator(1)(0).PopSD), _
                         prevsByIndicator(2)(0).SD3Neg, _
                         prevsByIndicator(2)(0).SD2Neg, _
                         prevsByIndicator(2)(0).SD1, _
                         prevsByIndicator(2)(0).SD2, _
                         prevsByIndicator(2)(0).SD3, _
                         Round2(prevsByIndicator(2)(0).PopMean), _
                         Round2(prevsByIndicator(2)(0).PopSD), _
                         String.Empty, _
                         String.Empty, _
                         String.Empty, _
                         String.Empty, _
                         String.Empty, _
                         String.Empty, _
                         String.Empty)

        End If

        ' Starts at 1 to skip the total at index 0. Each value of i is one age group or cluster,
        ' in the order the AnthroAnalysis breakdown returned them.
        For i As Integer = 1 To prevsByIndicator(0).Count - 1

            If byCluster Then
                ' Subtracting 1 undoes the total's offset: results index 1 is cluster number 0 in
                ' ClusterNumbers.
                rowText = AnthroAnalysis.ClusterNumbers(i - 1).ToString()
            Else
                ' The upper bound is one less than the next bound, except in the last group, which
                ' keeps the final bound. With AgeGroups {0, 6, 12, 24} the rows read (0-5),
                ' (6-11), (12-24).
                rowText = String.Format("({0}-{1})", _
                                        _currentSurvey.Options.AgeGroups(i - 1), _
                                        If(i = _currentSurvey.Options.AgeGroups.Length - 1, _currentSurvey.Options.AgeGroups(i), _currentSurvey.Options.AgeGroups(i) - 1))
            End If
            ' Unlike the total row, this test uses the unrounded sum. Only the W4A list's counts
            ' decide whether the row is blanked.
            If prevsByIndicator(0)(i).PopCount + prevsByIndicator(0)(i).PopOedemaCount = 0 Then
                retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                                  rowText, _
                                  0, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty, _
                                  String.Empty)
            ElseIf AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then
                ' The layout matches the total row with index i in place of 0. Any change to the
                ' cell order has to be made in all of these branches and in the template.
                retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                   rowText, _
                                 AnthroComputation.Round(prevsByIndicator(0)(i).PopCount + prevsByIndicator(0)(i).PopOedemaCount, 0), _
                   prevsByIndicator(0)(i).SD3Neg, _
                   prevsByIndicator(0)(i).SD2Neg, _
                   Round2(prevsByIndicator(0)(i).PopMean), _
                   Round2(prevsByIndicator(0)(i).PopSD), _
                   prevsByIndicator(1)(i).SD3Neg, _
                   prevsByIndicator(1)(i).SD2Neg, _
                   Round2(prevsByIndicator(1)(i).PopMean), _
                   Round2(prevsByIndicator(1)(i).PopSD), _
                   prevsByIndicator(2)(i).SD3Neg, _
                   prevsByIndicator(2)(i).SD2Neg, _
                   prevsByIndicator(2)(i).SD1, _
                   prevsByIndicator(2)(i).SD2, _
                   prevsByIndicator(2)(i).SD3, _
                   Round2(prevsByIndicator(2)(i).PopMean), _
                   Round2(prevsByIndicator(2)(i).PopSD), _
                   prevsByIndicator(3)(i).SD3Neg, _
                   prevsByIndicator(3)(i).SD2Neg, _
                   prevsByIndicator(3)(i).SD1, _
                   prevsByIndicator(3)(i).SD2, _
                   prevsByIndicator(3)(i).SD3, _
                   Round2(prevsByIndicator(3)(i).PopMean), _
                   Round2(prevsByIndicator(3)(i).PopSD))
            Else
                ' Outside MELVADEX mode there is no fourth list to index, so the seven BMI4A cells
                ' stay empty here too.
                retSb.AppendFormat(_WHOREPORT_BLOCKLINE, _
                   rowText, _
                    AnthroComputation.Round(prevsByIndicator(0)(i).PopCount + prevsByIndicator(0)(i).PopOedemaCount, 0), _
                   prevsByIndicator(0)(i).SD3Neg, _
                   prevsByIndicator(0)(i).SD2Neg, _
                   Round2(prevsByIndicator(0)(i).PopMean), _
                   Round2(prevsByIndicator(0)(i).PopSD), _
                   prevsByIndicator(1)(i).SD3Neg, _
                   prevsByIndicator(1)(i).SD2Neg, _
                   Round2(prevsByIndicator(1)(i).PopMean), _
                   Round2(prevsByIndicator(1)(i).PopSD), _
                   prevsByIndicator(2)(i).SD3Neg, _
                   prevsByIndicator(2)(i).SD2Neg, _
                   prevsByIndicator(2)(i).SD1, _
                   prevsByIndicator(2)(i).SD2, _
                   prevsByIndicator(2)(i).SD3, _
                   Round2(prevsByIndicator(2)(i).PopMean), _
                   Round2(prevsByIndicator(2)(i).PopSD), _
                   String.Empty, _
                   String.Empty, _
                   String.Empty, _
                   String.Empty, _
                   String.Empty, _
                   String.Empty, _
                   String.Empty)

            End If

        Next
        Return retSb.ToString()
    End Function

    ''' <summary>
    ''' Returns one indicator's table as tab-separated lines: a total line, then one line per age
    ''' group or cluster. Each line has cut-off prevalences with their confidence intervals, the
    ''' mean and the SD. Indicators for which ComputeOnlyNegative holds get only the two negative
    ''' cut-offs.
    ''' </summary>
    Private Function GetReportForIndicator(ByVal ind As Indicator, ByVal aType As NSAnalysisType, ByVal sex As Gender, ByVal byCluster As Boolean, ByVal improvedClusterAnalysis As Boolean) As String
        Dim retSB As New StringBuilder

        Dim filteredRecords As Record()
        If byCluster Then
            ' Cluster mode ignores sex and always filters with True. Otherwise
            ' improvedClusterAnalysis is passed as the filtering flag.
            filteredRecords = AnthroAnalysis.GetFilteredRecords(_currentSurvey, Gender.Undefined, True).ToArray()
        Else
            filteredRecords = AnthroAnalysis.GetFilteredRecords(_currentSurvey, sex, improvedClusterAnalysis).ToArray()
        End If

        ' The byCluster and improvedClusterAnalysis flags go on to the prevalence computation, so
        ' the total follows the same mode as the rows below.
        Dim sumResult As AnalysisResult = AnthroAnalysis.ComputePrevalences(filteredRecords, True, ind, _currentSurvey.Options, aType, byCluster, improvedClusterAnalysis)
        If sumResult.PopCount = 0 Then
            ' With no measured children, only the label and count are written, and in cluster mode
            ' nothing is written, so that table has no Total line.
            If Not byCluster Then
                retSB.AppendFormat("{0}:" & vbTab & "{1}" & vbCrLf, Texts._Reports_Total, AnthroComputation.Round(sumResult.PopCount + sumResult.PopOedemaCount, 0))
            End If
        ElseIf AnthroAnalysis.ComputeOnlyNegative(ind) Then
            ' Index 1 gets String.Empty and the format skips it. The values then start at {2}, as
            ' on the age rows, where {0} and {1} hold the two age bounds.
            retSB.AppendFormat("{0}:" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbCrLf, _
                                    Texts._Reports_Total, _
                                    String.Empty, _
                                    AnthroComputation.Round(sumResult.PopCount + sumResult.PopOedemaCount, 0), _
                                    sumResult.SD3Neg, _
                                    CIToString(sumResult.SD3NegLowCI, sumResult.SD3NegHighCI), _
                                    sumResult.SD2Neg, _
                                    CIToString(sumResult.SD2NegLowCI, sumResult.SD2NegHighCI), _
                                    Round2(sumResult.PopMean), _
                                    Round2(sumResult.PopSD))
        Else
            ' The full form adds SD1, SD2 and SD3, each followed by its confidence interval text,
            ' which gives 13 value cells after the label.
            retSB.AppendFormat("{0}:" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbTab & "{9}" & vbTab & "{10}" & vbTab & "{11}" & vbTab & "{12}" & vbTab & "{13}" & vbTab & "{14}" & vbCrLf, _
                                    Texts._Reports_Total, _
                                    String.Empty, _
                                    AnthroComputation.Round(sumResult.PopCount + sumResult.PopOedemaCount, 0), _
                                    sumResult.SD3Neg, _
                                    CIToString(sumResult.SD3NegLowCI, sumResult.SD3NegHighCI), _
                                    sumResult.SD2Neg, _
                                    CIToString(sumResult.SD2NegLowCI, sumResult.SD2NegHighCI), _
                                    sumResult.SD1, _
                                    CIToString(sumResult.SD1LowCI, sumResult.SD1HighCI), _
                                    sumResult.SD2, _
                                    CIToString(sumResult.SD2LowCI, sumResult.SD2HighCI), _
                                    sumResult.SD3, _
                                    CIToString(sumResult.SD3LowCI, sumResult.SD3HighCI), _
                                    Round2(sumResult.PopMean), _
                                    Round2(sumResult.PopSD))
        End If

        ' Unlike GetMELVADEXReport, this array has no total element, so index 0 is the first age
        ' group or cluster.
        Dim ageValuesSummary As AnalysisResult() = Nothing
        If byCluster Then
            ' Cluster results are computed over all survey records, not over filteredRecords. The
            ' filtering applies only to the total line above.
            ageValuesSummary = AnthroAnalysis.GetPrevalencesValuesByCluster(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, aType)
        ElseIf sex <> Gender.Undefined Then
            ageValuesSummary = AnthroAnalysis.GetPrevalencesValuesByAgeGroupsAndSex(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, aType, sex, improvedClusterAnalysis)
        Else
            ageValuesSummary = AnthroAnalysis.GetPrevalencesValuesByAgeGroups(_currentSurvey.Options, _currentSurvey.Records.ToArray(), ind, aType, improvedClusterAnalysis)
        End If
        ' iResult tracks the position in ageValuesSummary. It indexes both the age bounds and
        ' ClusterNumbers.
        Dim iResult As Integer = 0

        ' Since the array has no total, the upper-bound test compares iResult with
        ' AgeGroups.Length - 2. With AgeGroups {0, 6, 12, 24}, iResult 2 is the last group and
        ' reads (12-24).
        For Each result As AnalysisResult In ageValuesSummary
            If Not byCluster Then
                If result.PopCount = 0 Then
                    ' An age group with no measured children still gets a line, holding its label
                    ' and its oedema-inclusive count.
                    retSB.AppendFormat("({0}-{1})" & vbTab & "{2}" & vbCrLf, _
                                        _currentSurvey.Options.AgeGroups(iResult), _
                                        If(iResult = _currentSurvey.Options.AgeGroups.Length - 2, _currentSurvey.Options.AgeGroups(iResult + 1), _currentSurvey.Options.AgeGroups(iResult + 1) - 1), _
                                        AnthroComputation.Round(result.PopCount + result.PopOedemaCount, 0))
                ElseIf AnthroAnalysis.ComputeOnlyNegative(ind) Then
                    retSB.AppendFormat("({0}-{1})" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbCrLf, _
                                        _currentSurvey.Options.AgeGroups(iResult), _
                                        If(iResult = _currentSurvey.Options.AgeGroups.Length - 2, _currentSurvey.Options.AgeGroups(iResult + 1), _currentSurvey.Options.AgeGroups(iResult + 1) - 1), _
                                          AnthroComputation.Round(result.PopCount + result.PopOedemaCount, 0), _
                                          result.SD3Neg, _
                                          CIToString(result.SD3NegLowCI, result.SD3NegHighCI), _
                                          result.SD2Neg, _
                                          CIToString(result.SD2NegLowCI, result.SD2NegHighCI), _
                                          Round2(result.PopMean), _
                                          Round2(result.PopSD))
                Else
                    retSB.AppendFormat("({0}-{1})" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbTab & "{9}" & vbTab & "{10}" & vbTab & "{11}" & vbTab & "{12}" & vbTab & "{13}" & vbTab & "{14}" & vbCrLf, _
                                        _currentSurvey.Options.AgeGroups(iResult), _
                                        If(iResult = _currentSurvey.Options.AgeGroups.Length - 2, _currentSurvey.Options.AgeGroups(iResult + 1), _currentSurvey.Options.AgeGroups(iResult + 1) - 1), _
                                          AnthroComputation.Round(result.PopCount + result.PopOedemaCount, 0), _
                                          result.SD3Neg, _
                                          CIToString(result.SD3NegLowCI, result.SD3NegHighCI), _
                                          result.SD2Neg, _
                                          CIToString(result.SD2NegLowCI, result.SD2NegHighCI), _
                                          result.SD1, _
                                          CIToString(result.SD1LowCI, result.SD1HighCI), _
                                          result.SD2, _
                                          CIToString(result.SD2LowCI, result.SD2HighCI), _
                                          result.SD3, _
                                          CIToString(result.SD3LowCI, result.SD3HighCI), _
                                          Round2(result.PopMean), _
                                          Round2(result.PopSD))
                End If
            ElseIf result.PopCount <> 0 Then
                If AnthroAnalysis.ComputeOnlyNegative(ind) Then
                    ' The empty {0} lets the cluster number sit at {1}, so the value indices match
                    ' those of the age-row formats.
                    retSB.AppendFormat("{0}{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbCrLf, _
                                       String.Empty, _
                                       AnthroAnalysis.ClusterNumbers(iResult), _
                                       AnthroComputation.Round(result.PopCount + result.PopOedemaCount, 0), _
                                         result.SD3Neg, _
                                         CIToString(result.SD3NegLowCI, result.SD3NegHighCI), _
                                         result.SD2Neg, _
                                         CIToString(result.SD2NegLowCI, result.SD2NegHighCI), _
                                         Round2(result.PopMean), _
                                         Round2(result.PopSD))
                Else
                    retSB.AppendFormat("{0}{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}" & vbTab & "{5}" & vbTab & "{6}" & vbTab & "{7}" & vbTab & "{8}" & vbTab & "{9}" & vbTab & "{10}" & vbTab & "{11}" & vbTab & "{12}" & vbTab & "{13}" & vbTab & "{14}" & vbCrLf, _
                                       String.Empty, _
                                       AnthroAnalysis.ClusterNumbers(iResult), _
                                       AnthroComputation.Round(result.PopCount + result.PopOedemaCount, 0), _
                                         result.SD3Neg, _
                                         CIToString(result.SD3NegLowCI, result.SD3NegHighCI), _
                                         result.SD2Neg, _
                                         CIToString(result.SD2NegLowCI, result.SD2NegHighCI), _
                                         result.SD1, _
                                         CIToString(result.SD1LowCI, result.SD1HighCI), _
                                         result.SD2, _
                                         CIToString(result.SD2LowCI, result.SD2HighCI), _
                                         result.SD3, _
                                         CIToString(result.SD3LowCI, result.SD3HighCI), _
                                         Round2(result.PopMean), _
                                         Round2(result.PopSD))
                End If
            End If
            ' The counter also moves on for skipped clusters, which keeps ClusterNumbers(iResult)
            ' matched to the result's position.
            iResult += 1
        Next
        Return retSB.ToString()
    End Function

    ''' <summary>
    ''' Writes the motor milestone report to filename as tab-separated text and opens it in Excel.
    ''' The report has one prevalence line per milestone, a composite line over all milestones, and
    ''' the non-achiever listings. Write or open errors end in an error box, not an exception.
    ''' </summary>
    Private Sub CreateMMExcelReport(ByVal filename As String)
        Dim sb As StringBuilder = New StringBuilder
        ' Per-milestone listings are gathered apart from the summary so they can be appended after
        ' the composite line.
        Dim nonAchieverListings As New StringBuilder
        sb.AppendLine(Texts._Reports_MMTitle)
        sb.AppendLine()
        sb.AppendLine(Texts._Reports_MMPrevFailure)
        sb.AppendLine()
        Dim nonAchieverRows As List(Of Integer) = New List(Of Integer)
        Dim assessedRows As List(Of Integer) = New List(Of Integer)
        ' Holds the largest number assessed for any single milestone. It becomes the denominator
        ' shown on the composite line.
        Dim denominator As Decimal = 0

        ' The last title belongs to the composite line, so the loop covers only the six milestone
        ' titles before it.
        Dim TitleMM As String() = New String() {Texts.MMDialog_MM1Title, Texts.MMDialog_MM2Title, Texts.MMDialog_MM3Title, Texts.MMDialog_MM4Title, Texts.MMDialog_MM5Title, Texts.MMDialog_MM6Title, Texts._Reports_MMCompFailure}
        Dim anyMilestoneNA As Boolean = False
        For mm As Integer = 0 To TitleMM.Length - 2
            Dim pd As Decimal() = Nothing
            Dim nonAchievers As Integer() = Nothing
            Dim dnms As Integer() = Nothing
            Dim p As Decimal = 0
            Dim pts As Decimal = 0
            ' mm becomes the MotorMilestone member with that value, through its name. The call
            ' returns the prevalence and fills pd (the interval bounds), nonAchievers, pts and
            ' dnms, which the lines below read.
            p = AnthroAnalysis.ComputeMotorMilestonesPrevalences(CType([Enum].Parse(GetType(MotorMilestone), [Enum].GetName(GetType(MotorMilestone), mm)), MotorMilestone), _currentSurvey, pd, nonAchievers, pts, dnms)
            ' A milestone with no one assessed gets an NA line marked with an asterisk in place of
            ' figures.
            If pts > 0 Then
                ' The line reads "title (non-achievers/assessed):", then the prevalence and its
                ' interval, each rounded to one decimal place and shown as a percentage.
                sb.AppendFormat("{0} ({1}/{2}):" & vbTab & "{3}%" & vbTab & "({4}%, {5}%)" & vbCrLf, TitleMM(mm), nonAchievers.Length, pts, Round1(p), Round1(pd(0)), Round1(pd(1)))

                ' With 40, 52 and 47 assessed across three milestones, denominator ends at 52.
                denominator = Math.Max(pts, denominator)

                If nonAchievers.Length > 0 Then
                    nonAchieverListings.AppendLine(TitleMM(mm) & ":")
                    nonAchieverListings.Append(GetNonAchieversListing(nonAchievers))
                End If
                ' Record numbers from every milestone's nonAchievers are merged without
                ' duplicates, so nonAchieverRows.Count counts each record once. With {3, 7} and {7, 9}
                ' the list becomes {3, 7, 9} and the count is 3.
                For Each j As Integer In nonAchievers
                    If Not nonAchieverRows.Contains(j) Then
                        nonAchieverRows.Add(j)
                    End If
                Next
                ' The assessed record numbers are merged the same way, giving the base for the
                ' composite prevalence.
                For Each j As Integer In dnms
                    If Not assessedRows.Contains(j) Then
                        assessedRows.Add(j)
                    End If
                Next
            Else
                sb.AppendLine(String.Format("{0}: " & vbTab & "{1}*", TitleMM(mm), Texts._Value_NA))
                ' The flag makes the NA footnote appear, whether or not a composite prevalence
                ' follows.
                anyMilestoneNA = True
            End If
        Next
        ' The composite prevalence is computed only when at least one record failed some
        ' milestone. Otherwise the composite line shows NA.
        If nonAchieverRows.Count > 0 Then
            sb.AppendLine()
            Dim pj As Decimal() = Nothing

            ' This overload works from the merged lists, and fills pj with the composite interval
            ' bounds.
            Dim pct As Decimal = AnthroAnalysis.ComputeMotorMilestonesPrevalences(nonAchieverRows, assessedRows, _currentSurvey, pj)
            ' The shown denominator is the largest single-milestone count, not assessedRows.Count,
            ' so it may differ from the base behind pct.
            sb.AppendFormat("{0} ({1}/{2}):" & vbTab & "{3}%" & vbTab & "({4}%, {5}%)" & vbCrLf, TitleMM(6), nonAchieverRows.Count, denominator, Round1(pct), Round1(pj(0)), Round1(pj(1)))

            If anyMilestoneNA Then
                sb.AppendLine()
                sb.AppendFormat("* {0}" & vbCrLf, Texts._Reports_MMNoteNA)
            End If

            sb.AppendLine()
            sb.AppendLine()
            sb.AppendLine(Texts._Reports_MMNonAchievers)
            sb.AppendLine()
            ' The listings come after the summary and in milestone order, one block per milestone
            ' that had any non-achievers.
            sb.Append(nonAchieverListings.ToString())

        Else
            sb.AppendLine()
            ' This composite NA line has no asterisk, although the footnote below may still be
            ' written.
            sb.AppendLine(String.Format("{0}: " & vbTab & "{1}", TitleMM(6), Texts._Value_NA))
            If anyMilestoneNA Then
                sb.AppendLine()
                sb.AppendFormat("* {0}" & vbCrLf, Texts._Reports_MMNoteNA)
            End If
        End If

        Try

            ' File.Create replaces any existing file. Encoding.Unicode writes UTF-16 with a byte
            ' order mark.
            Using sw As StreamWriter = New StreamWriter(File.Create(filename), System.Text.Encoding.Unicode)
                ' Decimal.MinValue marks empty values. Its text is formatted under the current
                ' culture, as AppendFormat's output is, so every occurrence matches and becomes
                ' one space.
                sw.Write(sb.ToString().Replace(Decimal.MinValue.ToString(), " "))
                sw.Close()
            End Using
            ' Opening is inside the Try, so a failure to start Excel also shows the file error
            ' message.
            Utils.OpenExcel(filename)
        Catch
            Utils.ShowErrorBox(Texts._Msg_FileError)
        End Try
    End Sub
#End Region
End Class
End Namespace
