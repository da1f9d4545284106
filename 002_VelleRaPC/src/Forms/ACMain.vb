' Collects one child's inputs (birth and visit dates, sex, weight, length or height with the
' measuring position, oedema, and head, arm and skinfold measures) and recomputes the indicator
' results whenever any of them changes. Nearly every input handler ends in UpdateIndicators, which
' shows a BMI figure, asks AnthroComputation.GetAnthroResult for the full result, keeps it in
' _anthroRes and hands it to the display panel. The graph button handlers read that kept result,
' so each chart shows the latest update. The date handlers share _dobBlockEvents and _dobPrevDate:
' while the flag is set, code-driven birth date changes skip their handler, and the saved date
' lets an approximate birth date keep its drawn day.
Imports VelleRa.BLL.Core
Imports VelleRa.BLL
Imports VelleRa.PC.Resources

Namespace Forms
Partial Public Class ACMain
    Inherits VelleRa.PC.Controls.FormX


    ''' <summary>
    ''' Set around code-driven writes to dtpDateOfBirth so dtpDateOfBirth_ValueChanged returns at
    ''' once instead of checking the day again or drawing a new random day; each setter clears it
    ''' right after its write.
    ''' </summary>
    Dim _dobBlockEvents As Boolean
    ''' <summary>
    ''' Last accepted birth date; while the date is approximate, a change whose day differs from it
    ''' counts as a day edit and is reverted.
    ''' </summary>
    Dim _dobPrevDate As Date
    ''' <summary>
    ''' Result of the latest UpdateIndicators run, read by every graph button handler; it stays
    ''' Nothing until the first update.
    ''' </summary>
    Dim _anthroRes As AnthropometricResult
    ''' <summary>
    ''' Supplies the random day of month used when the birth date is approximate.
    ''' </summary>
    Dim _random As New Random

#Region "Constructs & Overrides"

    ''' <summary>
    ''' Each measurement box gets its range from AnthroComputation's input limits before its
    ''' starting value, and the change events are only added afterwards, so these starting values
    ''' trigger no recomputation.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        nudWeight.Minimum = AnthroComputation.INPUT_MINWEIGHT
        nudWeight.Maximum = AnthroComputation.INPUT_MAXWEIGHT
        nudWeight.Value = 9D

        nudHeight.Minimum = AnthroComputation.INPUT_MINLENGTHORHEIGHT
        nudHeight.Maximum = AnthroComputation.INPUT_MAXLENGTHORHEIGHT
        nudHeight.Value = 73

        nudHC.Minimum = AnthroComputation.INPUT_MINHC
        nudHC.Maximum = AnthroComputation.INPUT_MAXHC
        nudHC.Value = 45

        nudMUAC.Minimum = AnthroComputation.INPUT_MINMUAC
        nudMUAC.Maximum = AnthroComputation.INPUT_MAXMUAC
        nudMUAC.Value = 15

        nudTSF.Minimum = AnthroComputation.INPUT_MINTSF
        nudTSF.Maximum = AnthroComputation.INPUT_MAXTSF
        nudTSF.Value = 8D

        nudSSF.Minimum = AnthroComputation.INPUT_MINSSF
        nudSSF.Maximum = AnthroComputation.INPUT_MAXSSF
        nudSSF.Value = 7D

        AddHandler dtpDateOfVisit.ValueChanged, AddressOf Me.dtpDateOfVisit_ValueChanged

        AddHandler cbDateIsUnknown.CheckedChanged, AddressOf Me.cbDobUnknown_CheckedChanged
        AddHandler rbSexMale.CheckedChanged, AddressOf Me.rbMale_CheckedChanged
        AddHandler rbSexFemale.CheckedChanged, AddressOf Me.rbFemale_CheckedChanged
        AddHandler nudHeight.ValueChanged, AddressOf Me.nudLength_ValueChanged
        AddHandler rbMeasuredRecumbent.CheckedChanged, AddressOf Me.rbMeasuredRecumbent_CheckedChanged

        AddHandler nudWeight.ValueChanged, AddressOf Me.nudWeight_ValueChanged

        AddHandler rbOedemaYes.CheckedChanged, AddressOf Me.rbOedemaYes_CheckedChanged
        ' Both oedema buttons share one handler, so switching the answer can run UpdateIndicators
        ' once for each button that changes.
        AddHandler rbOedemaNo.CheckedChanged, AddressOf Me.rbOedemaYes_CheckedChanged
        AddHandler dtpDateOfBirth.ValueChanged, AddressOf Me.dtpDateOfBirth_ValueChanged
        AddHandler cbDateIsApprox.CheckedChanged, AddressOf Me.cbDateIsApprox_CheckStateChanged

        AddHandler nudHC.ValueChanged, AddressOf Me.nudHC_ValueChanged
        AddHandler nudMUAC.ValueChanged, AddressOf Me.nudMUAC_ValueChanged
        AddHandler nudTSF.ValueChanged, AddressOf Me.nudTSF_ValueChanged
        AddHandler nudSSF.ValueChanged, AddressOf Me.nudSSF_ValueChanged

        ' The weight-for-length/height button goes to one handler, which picks the length or
        ' height chart from the stored result.
        AddHandler indicatorDisplayPanel.GraphButtonClickedW4LH, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedW4L
        AddHandler indicatorDisplayPanel.GraphButtonClickedLH4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedH4A
        AddHandler indicatorDisplayPanel.GraphButtonClickedW4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedW4A

        AddHandler indicatorDisplayPanel.GraphButtonClickedBMI4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedBMI4A
        AddHandler indicatorDisplayPanel.GraphButtonClickedHC4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedHC4A
        AddHandler indicatorDisplayPanel.GraphButtonClickedMUAC4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedMUAC4A
        AddHandler indicatorDisplayPanel.GraphButtonClickedTSF4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedTSF4A
        AddHandler indicatorDisplayPanel.GraphButtonClickedSSF4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedSSF4A
    End Sub

    ''' <summary>
    ''' Fills in defaults (recumbent position, birth one year before today, visit today) and then
    ''' runs UpdateIndicators so the panel and _anthroRes hold a result before any graph button is
    ''' used.
    ''' </summary>
    Private Sub ACMain_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        _dobBlockEvents = True
        rbMeasuredRecumbent.Checked = True
        dtpDateOfBirth.Focus()
        _dobBlockEvents = False

        ' The birth date is set before the visit date, so its handler clamps it against whatever
        ' visit date is shown at that moment and records it in _dobPrevDate.
        dtpDateOfBirth.Value = Date.Today.AddYears(-1)
        dtpDateOfVisit.Value = Date.Today
        UpdateIndicators()
    End Sub

    Private Sub miHelp_Click(ByVal sender As Object, ByVal e As EventArgs)
        Start.ShowHelp("AC")
    End Sub

#End Region

#Region "Update/Refresh/Render calls"

    Private Sub dtpDateOfVisit_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A visit moved before the birth date pulls the birth date along. The handler is blocked
        ' so no random day is drawn; _dobPrevDate takes the new date.
        If dtpDateOfBirth.Value > dtpDateOfVisit.Value Then
            _dobBlockEvents = True
            dtpDateOfBirth.Value = dtpDateOfVisit.Value
            _dobPrevDate = dtpDateOfBirth.Value
            _dobBlockEvents = False
        End If
        ' Age and indicators are recomputed even when the birth date was not moved, since the age
        ' depends on both dates.
        RefreshAge()
        UpdateIndicators()
    End Sub

    ''' <summary>
    ''' While the date is approximate, only month and year may change: with _dobPrevDate 14 Mar
    ''' 2023, picking 20 Mar is reverted to the 14th, while picking 14 Apr keeps April and draws a
    ''' random day from 1 to 30.
    ''' </summary>
    Private Sub dtpDateOfBirth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _dobBlockEvents Then Exit Sub

        If cbDateIsApprox.Checked Then
            ' A revert exits before recomputing, because the date is back to the value the age and
            ' indicators already reflect.
            If _dobPrevDate.Day <> dtpDateOfBirth.Value.Day Then
                _dobBlockEvents = True
                dtpDateOfBirth.Value = _dobPrevDate
                _dobBlockEvents = False
                Exit Sub
            Else
                _dobBlockEvents = True
                ' The upper bound of Random.Next is exclusive, hence the +1: for February 2024
                ' DaysInMonth is 29 and Next(1, 30) yields 1 to 29.
                dtpDateOfBirth.Value = New Date(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month, _
                                   _random.Next(1, Date.DaysInMonth(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month) + 1))
                _dobBlockEvents = False
            End If
        End If
        ' This clamp runs after the random day is drawn, since that day can fall after a visit in
        ' the same month.
        If dtpDateOfBirth.Value > dtpDateOfVisit.Value Then
            _dobBlockEvents = True
            dtpDateOfBirth.Value = dtpDateOfVisit.Value
            _dobBlockEvents = False
        End If
        ' Records the accepted value so the next change can be checked for a day edit. It is only
        ' updated here, when approximate is switched on and when the visit pulls the date along.
        _dobPrevDate = dtpDateOfBirth.Value

        RefreshAge()
        UpdateIndicators()
    End Sub

    ''' <summary>
    ''' Only switching approximate on acts; clearing it leaves the birth date as it is and
    ''' recomputes nothing.
    ''' </summary>
    Private Sub cbDateIsApprox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        If cbDateIsApprox.Checked Then
            _dobBlockEvents = True
            dtpDateOfBirth.Value = New Date(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month, _
                                   _random.Next(1, Date.DaysInMonth(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month) + 1))
            ' The flag is still set here, so this clamp does not re-enter the birth date handler.
            If dtpDateOfBirth.Value > dtpDateOfVisit.Value Then
                dtpDateOfBirth.Value = dtpDateOfVisit.Value
            End If
            _dobPrevDate = dtpDateOfBirth.Value
            _dobBlockEvents = False
            ' The new day changes the age, which the blocked birth date handler did not pass on.
            RefreshAge()
            UpdateIndicators()
        End If
    End Sub


    ''' <summary>
    ''' The pickers are only disabled; their dates are kept and RefreshAge and UpdateIndicators use
    ''' them again once the box is cleared.
    ''' </summary>
    Private Sub cbDobUnknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbDateIsUnknown.Checked Then
            cbDateIsApprox.Enabled = False
            dtpDateOfBirth.Enabled = False
        Else
            cbDateIsApprox.Enabled = True
            dtpDateOfBirth.Enabled = True
        End If
        RefreshAge()
        UpdateIndicators()
    End Sub

    Private Sub rbMale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub rbFemale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    ''' <summary>
    ''' Handles nudHeight, the length or height input.
    ''' </summary>
    Private Sub nudLength_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub nudWeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub nudSSF_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub nudTSF_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub nudMUAC_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub nudHC_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub rbOedemaYes_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateIndicators()
    End Sub

    Private Sub rbMeasuredRecumbent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateIndicators()
    End Sub

#End Region

#Region "Updaters"

    ''' <summary>
    ''' IsLength picks the weight-for-length or weight-for-height chart; like the other graph
    ''' handlers it passes a one-element array with index 0 and disposes the dialog, because a form
    ''' shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub indicatorDisplayPanel_GraphButtonClickedW4L(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _anthroRes.IsLength Then
            Dim gr As New GraphDialog( _
                   New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.Weight4Length)
            gr.ShowDialog()
            gr.Dispose()
        Else
            Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.Weight4Height)
            gr.ShowDialog()
            gr.Dispose()

        End If
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedH4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.LengthOrHeight4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedW4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.Weight4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedBMI4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.BMI4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedSSF4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.SSF4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedTSF4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.TSF4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedMUAC4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.MUAC4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedHC4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim gr As New GraphDialog(New AnthropometricResult() {_anthroRes}, 0, GraphIndicator.HC4Age)
        gr.ShowDialog()
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces the current value instead of inserting
    ''' into it.
    ''' </summary>
    Private Sub nud_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Dim s As NumericUpDown = CType(sender, NumericUpDown)
        s.Select(0, s.Text.Length)
    End Sub

    ''' <summary>
    ''' Fix truncates the age toward zero, so 13.9 months is shown as 13 months; with an unknown
    ''' birth date the label shows the not-available text.
    ''' </summary>
    Private Sub RefreshAge()
        If cbDateIsUnknown.Checked = False Then
            Dim age As Integer = CInt(Fix(AnthroComputation.GetAgeInMonths(dtpDateOfBirth.Value.Date, dtpDateOfVisit.Value.Date)))
            lblAge.Text = Utils.GetLocalizedAgeFromMonths(age)
        Else
            lblAge.Text = Texts._Label_Age & ": " & Texts._Value_NA
        End If
    End Sub

    ''' <summary>
    ''' BMI is shown only when oedema is No and both weight and height have values. Oedema Yes, or
    ''' neither oedema button checked, gives the not-available text. A known birth date adjusts the
    ''' length or height by age in days and measuring position before BMI is computed. An unknown
    ''' date uses the entered value, and the BMI is rounded to one decimal.
    ''' </summary>
    Private Sub UpdateIndicators()
        If rbOedemaNo.Checked AndAlso nudWeight.Value IsNot Nothing AndAlso nudHeight.Value IsNot Nothing Then
            Dim adjustedLengthHeight As Decimal
            If cbDateIsUnknown.Checked = False Then
                adjustedLengthHeight = AnthroComputation.GetAdjustedLengthOrHeight( _
                                    CType(AnthroComputation.GetAgeInDays(dtpDateOfBirth.Value.Date, dtpDateOfVisit.Value), Decimal), _
                                    nudHeight.Value.Value, _
                                    rbMeasuredRecumbent.Checked)
            Else
                adjustedLengthHeight = nudHeight.Value.Value
            End If
            lblBMI.Text = AnthroComputation.Round(AnthroComputation.ComputeExactBMI( _
                                                  nudWeight.Value.Value, _
                                                  adjustedLengthHeight), 1).ToString
        Else
            lblBMI.Text = Texts._Value_NA
        End If

        Dim res As AnthropometricResult
        ' The birth date goes in as Nothing when unknown and each measure as its nullable value;
        ' sex is Girl only when female is checked, otherwise Boy, including when neither button is
        ' checked.
        res = AnthroComputation.GetAnthroResult( _
            If(cbDateIsUnknown.Checked = False, CType(dtpDateOfBirth.Value.Date, Date?), Nothing), _
            CType(dtpDateOfVisit.Value.Date, Date?), _
            If(rbSexFemale.Checked, Gender.Girl, Gender.Boy), _
            nudWeight.Value, _
            nudHeight.Value, _
            rbMeasuredRecumbent.Checked, _
            rbOedemaYes.Checked, _
            nudHC.Value, _
            nudMUAC.Value, _
            nudTSF.Value, _
            nudSSF.Value, _
            AnthroMode.MELVADEX)
        ' Kept before display so the graph buttons chart the same result the panel shows.
        _anthroRes = res
        indicatorDisplayPanel.DisplayResult(res)
    End Sub

#End Region

End Class
End Namespace
