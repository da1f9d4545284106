' Builds the survey results report for the main form as one text document, writes it to a file and
' opens it with Utils.OpenExcel. The report always has the same order: a title block, then
' sections for both sexes (s1), boys (s2) and girls (s3), an optional by-cluster section (s4), and
' footnotes. In the global database mode each section is one block from GetMELVADEXReport.
' Otherwise each section is a run of indicator tables: two header lines built from the
' _REPORT_HEADER templates, then rows from GetReportForIndicator. The local variable g carries the
' sex into every table call, and AnthroComputation.NSCurrentStandards decides both the set of
' tables and the reference footnote.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Usings "

Imports System.Text
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.PC.Resources

#End Region

Namespace Forms

    Partial Public Class NSMain
        Inherits VelleRa.PC.Controls.FormX

#Region " Private Const "

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Builds the whole report as tab-separated text, writes it to filename and opens it. In
        ''' GDB mode the tables come from GetMELVADEXReport and the other parameters are not used. Any
        ''' exception while writing or opening is reported only through the file-error message box.
        ''' </summary>
        Private Sub CreateExcelReport(ByVal aType As NSAnalysisType, ByVal filename As String, ByVal improvedClusterAnalysis As Boolean)


            ' generate report content 
            Dim s As StringBuilder = New StringBuilder()
            ' Gender.Undefined (-1) is neither Girl nor Boy. It is what the
            ' both-sexes sections pass (s1 and s4), so g must be set back to it before any
            ' combined table is built after s2 or s3.
            Dim g As Gender = Gender.Undefined

            ' In the global database branch the header templates, the standards-dependent table
            ' set and improvedClusterAnalysis play no part. The country, reference, admin level
            ' and survey labels are written with only a trailing colon and no value after them.
            If aType = NSAnalysisType.MELVADEXGlobalDatabase Then
                ' The "*" after the title points to the "*)" footnote that is written at the end
                ' of the report.
                s.AppendFormat("{0}*" & vbCrLf & vbCrLf, Texts._Reports_GDBTitle)
                s.AppendFormat("{0}:" & vbCrLf, Texts._Reports_Country)
                s.AppendFormat("{0}:" & vbCrLf, Texts._Reports_Reference)
                s.AppendFormat("{0}:" & vbCrLf, Texts._Reports_AdminLevel)
                s.AppendFormat("{0}:" & vbCrLf & vbCrLf, Texts._Reports_SurveyMY)


                ' s1: both genders   

                s.AppendLine(Texts._Reports_S1Combined)

                ' GetMELVADEXReport takes the sex and a by-cluster flag. Gender.Undefined stands
                ' for both sexes, and the flag is True only for the s4 block below.
                s.Append(GetMELVADEXReport(Gender.Undefined, False))
                s.AppendLine()

                ' s2: male 

                s.AppendLine(Texts._Reports_S2Males)

                s.Append(GetMELVADEXReport(Gender.Boy, False))
                s.AppendLine()

                ' s3: females 

                s.AppendLine(Texts._Reports_S3Females)


                s.Append(GetMELVADEXReport(Gender.Girl, False))
                s.AppendLine()
                ' s4: both genders by cluster         
                s.AppendLine(Texts._Reports_S4ClusterCombined)
                s.Append(GetMELVADEXReport(Gender.Undefined, True))
                s.AppendLine()
                ' The "*)" footnote names the reference values that match the standards in force.
                ' It reads NSCurrentStandards again, so it agrees with the table set only if the
                ' standards do not change during the build.
                s.AppendFormat("*) {0}" & vbCrLf, If(AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX, Texts._Reports_ValuesBasedOnMELVADEX, Texts._Reports_ValuesBasedOnNCHS))
                s.AppendLine(Texts._Reports_NoteValidZ)
                s.AppendLine(Texts._Reports_NoteOedema)
                s.AppendLine(Texts._Reports_NoteSD)
                ' String.Format places the oedema count in the localized template. If the template
                ' has no placeholder, the count is dropped without any error.
                s.AppendLine(String.Format(Texts._Reports_NbOedemaCases, GetChildrenWithOedemaCount()))

            Else
                ' Only ##N## is filled in here. The ##AGEGROUPS## and ##INDICATOR## placeholders
                ' stay in this local copy. Each table calls Replace on it again, and since Replace
                ' returns a new string, every table starts from the same unfilled template.
                Dim REPORT_HEADER1 As String = _REPORT_HEADER1.Replace("##N##", Texts._Reports_Nb)
                ' Two column-header variants are built once and reused everywhere. The LIMITED
                ' variant follows the length-or-height-for-age and weight-for-age tables. The full
                ' variant follows weight-for-length-or-height, BMI and the survey-only indicators.
                Dim REPORT_HEADER2 As String = _REPORT_HEADER2.Replace("##SD##", Texts._Reports_SD).Replace("##95CI##", Texts._Reports_95CI).Replace("##MEAN##", Texts._Reports_Mean)
                Dim REPORT_HEADER2LIMITED As String = _REPORT_HEADER2LIMITED.Replace("##SD##", Texts._Reports_SD).Replace("##95CI##", Texts._Reports_95CI).Replace("##MEAN##", Texts._Reports_Mean)


                ' The GDB case was handled above, so any type other than Standard gets the
                ' restricted title here.
                s.AppendLine(If(aType = NSAnalysisType.Standard, Texts._Reports_StandardTitle, Texts._Reports_RestrictedTitle))

                s.AppendFormat("{0}*" & vbCrLf & vbCrLf, Texts._Reports_95CITables)

                '---------------------------------------------------------------------------------------
                'REPORT BODY
                '_____________

                ' s1: both genders  

                s.AppendLine(Texts._Reports_S1Combined)
                s.AppendLine()
                ' Each table is written as a header line, a column-header line, the rows from
                ' GetReportForIndicator and then a blank line. The fourth argument False requests
                ' rows by age group, and s4 passes True for rows by cluster.
                ' improvedClusterAnalysis is passed to every table in s1 to s3.
                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4LH))
                s.AppendLine(REPORT_HEADER2)
                ' g still holds Gender.Undefined at this point, so this table and the rest of s1
                ' cover both sexes together.
                s.Append(GetReportForIndicator(Indicator.Weight4LengthOrHeight, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_LH4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.LengthOrHeight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()


                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.Weight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                ' BMI and the survey-only indicators appear only under MELVADEX standards. Under the
                ' other reference a section holds just the three tables W4LH, LH4A and W4A.
                If AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then


                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_BMI4A))
                    s.AppendLine(REPORT_HEADER2)
                    s.Append(GetReportForIndicator(Indicator.BMI4Age, aType, g, False, improvedClusterAnalysis))
                    s.AppendLine()

                    ' The head-circumference, MUAC and skinfold tables appear only in Standard
                    ' analysis under MELVADEX. That gives a section eight tables in Standard with
                    ' MELVADEX, four in restricted with MELVADEX, and three under the other
                    ' reference in either case.
                    If aType = NSAnalysisType.Standard Then

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_HC4A))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.HC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        ' The "**" suffix points to the "**)" footnote. That footnote is written
                        ' only for Standard analysis, which is also the only type that reaches
                        ' this table.
                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_MUAC4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.MUAC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_TSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.TSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_SSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.SSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                    End If


                End If


                ' s2: male 

                g = Gender.Boy

                ' This repeats the s1 table sequence, with g now holding Gender.Boy. A table added
                ' to or removed from one section has to be changed in s1, s2, s3 and s4 alike, or
                ' the sections stop lining up.
                s.AppendLine(Texts._Reports_S2Males)
                s.AppendLine()
                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4LH))
                s.AppendLine(REPORT_HEADER2)
                s.Append(GetReportForIndicator(Indicator.Weight4LengthOrHeight, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_LH4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.LengthOrHeight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()


                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.Weight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                If AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then


                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_BMI4A))
                    s.AppendLine(REPORT_HEADER2)
                    s.Append(GetReportForIndicator(Indicator.BMI4Age, aType, g, False, improvedClusterAnalysis))
                    s.AppendLine()

                    If aType = NSAnalysisType.Standard Then

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_HC4A))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.HC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_MUAC4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.MUAC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_TSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.TSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_SSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.SSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                    End If


                End If

                ' s3: females 
                g = Gender.Girl

                ' This is the same sequence again with g = Gender.Girl. s4 below resets g, so
                ' nothing after this section depends on g staying Girl.
                s.AppendLine(Texts._Reports_S3Females)
                s.AppendLine()
                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4LH))
                s.AppendLine(REPORT_HEADER2)
                s.Append(GetReportForIndicator(Indicator.Weight4LengthOrHeight, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_LH4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.LengthOrHeight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()


                s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_W4A))
                s.AppendLine(REPORT_HEADER2LIMITED)
                s.Append(GetReportForIndicator(Indicator.Weight4Age, aType, g, False, improvedClusterAnalysis))
                s.AppendLine()

                If AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then

                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Label_BMI4A))
                    s.AppendLine(REPORT_HEADER2)
                    s.Append(GetReportForIndicator(Indicator.BMI4Age, aType, g, False, improvedClusterAnalysis))
                    s.AppendLine()

                    If aType = NSAnalysisType.Standard Then

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_HC4A))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.HC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_MUAC4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.MUAC4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_TSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.TSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Reports_AgeGroups).Replace("##INDICATOR##", Texts._Reports_SSF4A & "**"))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.SSF4Age, aType, g, False, improvedClusterAnalysis))
                        s.AppendLine()

                    End If

                End If

                ' s4: both genders by cluster         
                If Not improvedClusterAnalysis Then
                    ' s4 is written only when improvedClusterAnalysis is False. In the improved
                    ' mode this section is left out; the flag is passed to every table in s1 to s3
                    ' instead, and two extra notes are appended at the end.
                    g = Gender.Undefined
                    s.AppendLine(Texts._Reports_S4ClusterCombined)
                    s.AppendLine()

                    ' The first column label changes from age groups to cluster, and the fourth
                    ' argument True requests one row per cluster. The last argument is always
                    ' False here because this branch runs only when improved analysis is off.
                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Label_W4LH))
                    s.AppendLine(REPORT_HEADER2)
                    s.Append(GetReportForIndicator(Indicator.Weight4LengthOrHeight, aType, g, True, False))
                    s.AppendLine()

                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Label_LH4A))
                    s.AppendLine(REPORT_HEADER2LIMITED)
                    s.Append(GetReportForIndicator(Indicator.LengthOrHeight4Age, aType, g, True, False))
                    s.AppendLine()

                    s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Label_W4A))
                    s.AppendLine(REPORT_HEADER2LIMITED)
                    s.Append(GetReportForIndicator(Indicator.Weight4Age, aType, g, True, False))
                    s.AppendLine()

                    If AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX Then


                        s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Label_BMI4A))
                        s.AppendLine(REPORT_HEADER2)
                        s.Append(GetReportForIndicator(Indicator.BMI4Age, aType, g, True, False))
                        s.AppendLine()

                        If aType = NSAnalysisType.Standard Then

                            s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Reports_HC4A))
                            s.AppendLine(REPORT_HEADER2)
                            s.Append(GetReportForIndicator(Indicator.HC4Age, aType, g, True, False))
                            s.AppendLine()

                            s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Reports_MUAC4A))
                            s.AppendLine(REPORT_HEADER2)
                            s.Append(GetReportForIndicator(Indicator.MUAC4Age, aType, g, True, False))
                            s.AppendLine()

                            s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Reports_TSF4A))
                            s.AppendLine(REPORT_HEADER2)
                            s.Append(GetReportForIndicator(Indicator.TSF4Age, aType, g, True, False))
                            s.AppendLine()

                            s.AppendLine(REPORT_HEADER1.Replace("##AGEGROUPS##", Texts._Label_Cluster).Replace("##INDICATOR##", Texts._Reports_SSF4A))
                            s.AppendLine(REPORT_HEADER2)
                            s.Append(GetReportForIndicator(Indicator.SSF4Age, aType, g, True, False))
                            s.AppendLine()

                        End If


                    End If
                End If

                ' The footer starts with the same four lines and oedema count as the GDB branch.
                ' The notes that follow depend on the analysis type and the cluster mode.
                s.AppendFormat("*) {0}" & vbCrLf, If(AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX, Texts._Reports_ValuesBasedOnMELVADEX, Texts._Reports_ValuesBasedOnNCHS))
                s.AppendLine(Texts._Reports_NoteValidZ)
                s.AppendLine(Texts._Reports_NoteOedema)
                s.AppendLine(Texts._Reports_NoteSD)
                s.AppendLine(String.Format(Texts._Reports_NbOedemaCases, GetChildrenWithOedemaCount()))
                ' AppendLine returns the same StringBuilder, so AppendFormat chains onto it. This
                ' puts a blank line before the "**)" note.
                If aType = NSAnalysisType.Standard Then s.AppendLine().AppendFormat("**) {0}" & vbCrLf, Texts._Reports_Note2ndSet3Months)

                If improvedClusterAnalysis Then
                    ' The "-)" and ".)" notes appear only in improved mode. They are the markers
                    ' that go with the improved cluster output.
                    s.AppendLine().AppendFormat("-) {0}" & vbCrLf, Texts._Reports_ICAPrevalencesNote) 'Improved Cluster Analysis Note
                    s.AppendFormat(".) {0}" & vbCrLf, Texts._Reports_ICASingleClusterNote) 'Improved Cluster Analysis Note
                End If
            End If

            ' File.Create overwrites an existing file with the same name. Any failure from
            ' creating the file, writing it or opening it ends up in the single catch below.
            Try
                ' Encoding.Unicode is UTF-16 little-endian, and StreamWriter writes the matching
                ' byte-order mark at the start of the file.
                Using sw As IO.StreamWriter = New IO.StreamWriter(IO.File.Create(filename), System.Text.Encoding.Unicode)
                    ' Every occurrence of Decimal.MinValue's text (-79228162514264337593543950335
                    ' in the current culture's format) becomes a single space, so any cell holding
                    ' that value appears blank. The match only works if the value was formatted
                    ' with the same culture as this ToString call.
                    sw.Write(s.ToString().Replace(Decimal.MinValue.ToString(), " "))
                    sw.Close()
                End Using

                ' The file is opened only after the Using block has closed it, so the viewer gets
                ' the complete content and this writer no longer holds the file open.
                Utils.OpenExcel(filename)

            Catch
                Utils.ShowErrorBox(Texts._Msg_FileError)
            End Try
        End Sub

#End Region

    End Class

End Namespace
