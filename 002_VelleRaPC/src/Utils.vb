Imports VelleRa.BLL
Imports VelleRa.BLL.Core.Data
Imports VelleRa.BLL.Tools.ImportExport
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Resources

''' <summary>
''' Message boxes, text conversions, localized names and the additional-data controls shared by the forms.
''' </summary>
Module Utils

    ''' <summary>Import details list at most this many rows.</summary>
    Private Const _MAXDETAILROWS As Integer = 20

#Region " Message boxes "

    Public Sub ShowErrorBox(ByVal text As String)
        ' Errors carry the application's product name as caption, while ShowWarningBox uses the
        ' localized warning label; DisplayImportError reports through here.
        MessageBox.Show(text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub ShowWarningBox(ByVal text As String)
        MessageBox.Show(text, Texts._Label_Warning, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Yes/No by default; a caller that handles Cancel (the save prompts) asks for YesNoCancel.
    ''' </summary>
    Public Function ShowQuestionBox(ByVal text As String, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.YesNo) As DialogResult
        ' Returns the button pressed, so a caller passing YesNoCancel must also handle
        ' DialogResult.Cancel; the default YesNo never returns Cancel.
        Return MessageBox.Show(text, Application.ProductName, buttons, MessageBoxIcon.Question)
    End Function

#End Region

#Region " Texts "

    Public Function NullableStringToText(ByVal value As String) As String
        ' Turns Nothing into an empty string so it can be shown in a TextBox; TextToNullableString
        ' is the inverse, so a missing value round-trips through an empty box back to Nothing.
        Return If(value, String.Empty)
    End Function

    Public Function TextToNullableString(ByVal text As String) As String
        ' Empty text becomes Nothing, so SaveAddDataFromControls never stores "" in a Text
        ' variable.
        Return If(String.IsNullOrEmpty(text), Nothing, text)
    End Function

    ''' <summary>For example "Age: 1y 3m" (the unit texts come from the resources).</summary>
    Public Function GetLocalizedAgeFromMonths(ByVal months As Integer) As String
        ' Integer division and Mod split the count: 15 months gives 15 \ 12 = 1 year and 15 Mod 12
        ' = 3 months, 11 gives 0 and 11. A negative count gives negative parts, since both
        ' operators keep the sign (-15 gives -1 and -3).
        Return String.Format("{0}: {1}{2} {3}{4}", Texts._Label_Age, months \ 12, Texts._Label_Age_Year, months Mod 12, Texts._Label_Age_Month)
    End Function

    ''' <summary>One colour per state, in the order of the graph legend rows.</summary>
    Public Function GetMMColorFromState(ByVal state As MotorMilestoneState) As Color
        Select Case state
            Case MotorMilestoneState.NotAchievedBelowOrInside : Return Color.Gold
            Case MotorMilestoneState.NotAchievedAbove : Return Color.Red
            Case MotorMilestoneState.Achieved : Return Color.LimeGreen
            Case MotorMilestoneState.AchievedAbove : Return Color.DarkGreen
            Case MotorMilestoneState.NotAssessedAndAbove : Return Color.LightSalmon
            ' Any state not listed, including numbers outside the enum, falls back to light gray.
            Case Else : Return Color.LightGray
        End Select
    End Function

    Public Function GetLocalizedMMName(ByVal milestone As MotorMilestone) As String
        ' Indexes an array of six titles by the enum's number, so MotorMilestone values must run 0
        ' to 5 in title order; any other value throws IndexOutOfRangeException.
        Return New String() {Texts.MMDialog_MM1Title, Texts.MMDialog_MM2Title, Texts.MMDialog_MM3Title, _
                             Texts.MMDialog_MM4Title, Texts.MMDialog_MM5Title, Texts.MMDialog_MM6Title}(CInt(milestone))
    End Function

    Public Function GetLocalizedIndicatorName(ByVal indicator As GraphIndicator) As String
        Select Case indicator
            Case GraphIndicator.Weight4Height : Return Texts._Label_W4H
            Case GraphIndicator.Weight4Length : Return Texts._Label_W4L
            Case GraphIndicator.Weight4Age : Return Texts._Label_W4A
            Case GraphIndicator.LengthOrHeight4Age : Return Texts._Label_LH4A
            Case GraphIndicator.BMI4Age : Return Texts._Label_BMI4A
            Case GraphIndicator.HC4Age : Return Texts._Label_HC4A
            Case GraphIndicator.MUAC4Age : Return Texts._Label_MUAC4A
            Case GraphIndicator.TSF4Age : Return Texts._Label_TSF4A
            ' The Else branch covers SSF4A and every unlisted value, so an unknown indicator is
            ' named as SSF4A rather than failing.
            Case Else : Return Texts._Label_SSF4A
        End Select
    End Function

    ''' <summary>Indicator and GraphIndicator share their numbers from 0 up.</summary>
    Public Function GetLocalizedIndicatorName(ByVal indicator As Indicator) As String
        ' Converts by number, not by name; an Indicator value with no matching GraphIndicator
        ' lands in the Else branch of the overload above.
        Return GetLocalizedIndicatorName(CType(indicator, GraphIndicator))
    End Function

#End Region

#Region " Spreadsheet "

    ''' <summary>Opens the file in the spreadsheet program (late bound).</summary>
    Public Sub OpenExcel(ByVal fileName As String)
        Try
            ' CreateObject starts the spreadsheet program through COM and the calls on Object are
            ' resolved at run time; if the program is missing or the file cannot be opened, the
            ' exception is caught and only the generic file-error message is shown.
            Dim excel As Object = CreateObject("Excel.Application")
            excel.Workbooks.Open(fileName)
            excel.Visible = True
        Catch
            ShowErrorBox(Texts._Msg_FileError)
        End Try
    End Sub

#End Region

#Region " Import messages "

    Public Sub DisplayImportError(ByVal fileName As String, ByVal ex As ImportException)
        Dim msg As String
        Select Case ex.FailureType
            ' The message resource is picked by failure type; every other type is reported as a
            ' structure failure.
            Case ImportFailureType.MissingField : msg = Texts._MsgImport_ImportFailedMissingField
            Case ImportFailureType.InvalidFieldValue : msg = Texts._MsgImport_ImportFailedInvalidField
            Case Else : msg = Texts._MsgImport_ImportFailedStructure
        End Select
        ' The resource text takes the file name as {0}; the details are appended after formatting,
        ' so braces in field names cannot disturb String.Format.
        ShowErrorBox(String.Format(msg, fileName) & GetImportDetails(ex.FieldErrors))
    End Sub

    Public Sub DisplayImportWarningRows(ByVal fileName As String, ByVal rowErrors As ImportFieldError())
        ' Row errors are shown as a warning, with their details built by the same list function as
        ' for failures.
        ShowWarningBox(String.Format(Texts._MsgImport_ImportWarningRows, fileName) & GetImportDetails(rowErrors))
    End Sub

    Public Sub DisplayImportWarningFields(ByVal fileName As String)
        ShowWarningBox(String.Format(Texts._MsgImport_ImportWarningFields, fileName))
    End Sub

    ''' <summary>One line per error ("Line 3, Field Weight"); empty when there are none.</summary>
    Private Function GetImportDetails(ByVal errors As ImportFieldError()) As String
        ' Nothing and an empty array both give "", so callers append the result without checking.
        If errors Is Nothing OrElse errors.Length = 0 Then Return String.Empty
        Dim s As New System.Text.StringBuilder(vbCrLf & vbCrLf & Texts._MsgImport_InfoDetails)
        For i As Integer = 0 To Math.Min(errors.Length, _MAXDETAILROWS) - 1
            s.AppendFormat("{0}{1} {2}, {3} {4}", vbCrLf, Texts._MsgImport_Line, errors(i).LineIndex + 1, Texts._MsgImport_Field, errors(i).FieldName)
        Next
        If errors.Length > _MAXDETAILROWS Then s.Append(vbCrLf & "...")
        Return s.ToString()
    End Function

#End Region

#Region " Additional data "

    ''' <summary>
    ''' Fills the panel with a label and an input control per variable (sections as bold titles) and
    ''' returns which control edits which variable.
    ''' </summary>
    Public Function CreateAddDataControls(ByVal container As Panel, ByVal data As AdditionalData) As Dictionary(Of Variable, Control)
        Dim links As New Dictionary(Of Variable, Control)
        ' Old controls are removed first, so calling again rebuilds the panel; a dictionary
        ' returned by an earlier call then points at controls no longer shown.
        container.Controls.Clear()
        container.AutoScroll = True
        ' With no data the panel and the returned dictionary stay empty, which
        ' SaveAddDataFromControls treats as nothing to write.
        If data Is Nothing Then Return links
        Dim y As Integer = 3
        ' Labels take half the client width minus margins and inputs start 9 px further right. For
        ' a 400 px panel: labels 194 px wide, inputs at x 203 and 400 - 194 - 15 = 191 px wide.
        Dim labelWidth As Integer = container.ClientSize.Width \ 2 - 6
        For Each sectionItem As Section In data.Sections
            Dim title As New Label()
            title.Text = If(String.IsNullOrEmpty(sectionItem.Description), sectionItem.ID, sectionItem.Description)
            title.Font = New Font(container.Font, FontStyle.Bold)
            title.SetBounds(3, y, container.ClientSize.Width - 6, 20)
            container.Controls.Add(title)
            ' Section titles advance 24 px; variable rows advance 26 px.
            y += 24
            For Each variableItem As Variable In sectionItem.Variables
                Dim lbl As New Label()
                lbl.Text = If(String.IsNullOrEmpty(variableItem.Description), variableItem.ID, variableItem.Description)
                lbl.SetBounds(3, y + 3, labelWidth, 20)
                Dim ctl As Control
                If TypeOf variableItem Is Num Then
                    Dim n As Num = CType(variableItem, Num)
                    Dim nud As New NumericUpDownX()
                    nud.DecimalPlaces = 2
                    ' Missing Min or Max falls back to ±1,000,000; the limits are set before Value
                    ' so the value is checked against the variable's own range.
                    nud.Minimum = If(n.Min, -1000000D)
                    nud.Maximum = If(n.Max, 1000000D)
                    nud.Value = n.Value
                    ctl = nud
                ElseIf TypeOf variableItem Is [Date] Then
                    Dim dtp As New NullableDateTimePicker()
                    dtp.Format = DateTimePickerFormat.Short
                    dtp.Value = CType(variableItem, [Date]).Value
                    ctl = dtp
                Else
                    ' Any variable that is neither Num nor Date is treated as Text; the cast
                    ' throws InvalidCastException for any other Variable type.
                    ctl = New TextBox()
                    ctl.Text = NullableStringToText(CType(variableItem, Text).Value)
                End If
                ctl.SetBounds(labelWidth + 9, y, container.ClientSize.Width - labelWidth - 15, 20)
                ' Left and right anchoring stretches the inputs when the panel widens, while
                ' labels keep their width.
                ctl.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                container.Controls.Add(lbl)
                container.Controls.Add(ctl)
                ' Dictionary.Add throws on a duplicate key, so the same variable object must not
                ' appear twice across the sections.
                links.Add(variableItem, ctl)
                y += 26
            Next
        Next
        Return links
    End Function

    ''' <summary>Writes the values of the controls made by CreateAddDataControls back to their variables.</summary>
    Public Sub SaveAddDataFromControls(ByVal links As Dictionary(Of Variable, Control))
        If links Is Nothing Then Return
        For Each link As KeyValuePair(Of Variable, Control) In links
            If TypeOf link.Key Is Num Then
                ' Each cast relies on the control type CreateAddDataControls chose for that
                ' variable type; a dictionary built any other way throws InvalidCastException
                ' here.
                CType(link.Key, Num).Value = CType(link.Value, NumericUpDownX).Value
            ElseIf TypeOf link.Key Is [Date] Then
                CType(link.Key, [Date]).Value = CType(link.Value, NullableDateTimePicker).Value
            Else
                ' A cleared text box stores Nothing rather than an empty string.
                CType(link.Key, Text).Value = TextToNullableString(link.Value.Text)
            End If
        Next
    End Sub

#End Region

End Module
