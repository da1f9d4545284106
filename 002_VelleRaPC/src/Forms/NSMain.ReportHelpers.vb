' Turns the current survey's records into text for reports: a tab-separated table of selected
' records, a count of records with oedema, rounding helpers and a formatter for confidence
' intervals.
Imports VelleRa.BLL.Core
Namespace Forms
Partial Public Class NSMain
    Inherits VelleRa.PC.Controls.FormX

#Region " Privates "

#Region " Fields "

#End Region
#End Region

#Region " Methods "

#Region " Private "

    ''' <summary>
    ''' Writes a header row and then one row per index, in the order given. Age in months is age in
    ''' days divided by DAYSINMONTH, rounded to two decimals. The age column is blank when the age
    ''' is unknown, and a blank line ends the block.
    ''' </summary>
    Private Function GetNonAchieversListing(ByVal indexes As Int32()) As String

        Dim sb As New System.Text.StringBuilder

        sb.AppendFormat("{0}" & vbTab & "{1}" & vbTab & "{2}" & vbCrLf, _
            Resources.Texts._Reports_MMRowNo, Resources.Texts._Reports_MMID, _
            Resources.Texts._Reports_MMAgeM)

        For i As Int32 = 0 To indexes.Length - 1
            ' Indexes are zero-based positions in Records, shown
            ' one-based in the row column.
            Dim record As VelleRa.BLL.Core.Record = _currentSurvey.Records(indexes(i))
            sb.AppendFormat("{0}" & vbTab & "{1}" & vbTab & "{2}" & vbCrLf, _
                indexes(i) + 1, record.DisplayID, _
                If(record.GetAgeInDays.HasValue = True, AnthroComputation.Round(record.GetAgeInDays.Value / AnthroComputation.DAYSINMONTH, 2).ToString("N2"), String.Empty))

        Next
        sb.AppendLine()

        Return sb.ToString

    End Function

    Private Function GetChildrenWithOedemaCount() As String

        Dim children As Int32 = 0
        ' A record whose HasOedema has no value counts as having no oedema, so an empty survey
        ' returns "0".
        For Each rec As Record In _currentSurvey.Records
            If rec.HasOedema.HasValue Then If rec.HasOedema.Value = True Then children += 1
        Next
        Return children.ToString

    End Function

    Private Shared Function Round2(ByVal input As Decimal) As Decimal
        Return AnthroComputation.Round(input, 2)
    End Function

    Private Shared Function Round1(ByVal input As Decimal) As Decimal
        Return AnthroComputation.Round(input, 1)
    End Function

    Private Shared Function CIToString(ByVal ciLow As Decimal, ByVal ciHigh As Decimal) As String

        ' The -200 check comes first, so a pair where one value is -200 and the other is negative
        ' gives "(., .)".
        If ciLow = -200D OrElse ciHigh = -200D Then Return "(., .)"

        If ciLow < 0 OrElse ciHigh < 0 Then Return "(-, -)"

        ' Values are printed unrounded, so 12.3 and 15.8 give "(12.3%, 15.8%)".
        Return String.Format("({0}%, {1}%)", ciLow, ciHigh)

    End Function

#End Region
#End Region

End Class
End Namespace
