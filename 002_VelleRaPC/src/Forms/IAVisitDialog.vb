Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Core.Data
Imports VelleRa.PC.Controls

Namespace Forms
    ''' <summary>
    ''' Edits a visit of a child in place, or creates a new one (visit Nothing). The new visit is not
    ''' added to the child: IAMain inserts CurrentVisit when the dialog returns OK.
    ''' </summary>
    Public Class IAVisitDialog
        Inherits FormX

        ''' <summary>
        ''' A visit of Nothing selects new mode. Otherwise the given visit is edited in place.
        ''' </summary>
        Public Sub New(ByVal child As Child, ByVal visit As Visit)
            InitializeComponent()
            _child = child
            _isNew = visit Is Nothing
            If _isNew Then
                ' The new visit is built for the child but not added to the child's visit list
                ' here.
                _visit = New Visit(child)
                Me.Text = Resources.Texts.IAVisitDialog_TitleNew
                ' A visit cannot be dated before birth.
                If child.DateOfBirth.HasValue AndAlso child.DateOfBirth.Value <= Date.Today Then dtpDate.MinDate = child.DateOfBirth.Value.Date
            Else
                _visit = visit
                Me.Text = String.Format(Resources.Texts.IAMain_VisitTitle, visit.Date.ToShortDateString())
                ' The BLL sets the date of new visits only.
                dtpDate.Enabled = False
            End If
            ' An existing AdditionalData is edited directly. Otherwise a fresh one is built from
            ' the template in the settings, and btnOK assigns it to the visit.
            _addData = If(_visit.AdditionalData, New AdditionalData(Program.AppSettings.IAAdditionalDataTemplate))

            ' Ranges are set before the values below because NumericUpDownX.Value clamps to
            ' Minimum and Maximum. A value set first would be clamped against the designer's range
            ' instead.
            SetRange(nudWeight, AnthroComputation.INPUT_MINWEIGHT, AnthroComputation.INPUT_MAXWEIGHT)
            SetRange(nudHeight, AnthroComputation.INPUT_MINLENGTHORHEIGHT, AnthroComputation.INPUT_MAXLENGTHORHEIGHT)
            SetRange(nudHC, AnthroComputation.INPUT_MINHC, AnthroComputation.INPUT_MAXHC)
            SetRange(nudMUAC, AnthroComputation.INPUT_MINMUAC, AnthroComputation.INPUT_MAXMUAC)
            SetRange(nudTSF, AnthroComputation.INPUT_MINTSF, AnthroComputation.INPUT_MAXTSF)
            SetRange(nudSSF, AnthroComputation.INPUT_MINSSF, AnthroComputation.INPUT_MAXSSF)

            dtpDate.Value = _visit.Date
            ' A Nothing measurement leaves its box empty, since NumericUpDownX is nullable by
            ' default.
            nudWeight.Value = _visit.Weight
            nudHeight.Value = _visit.Height
            cbRecumbent.Checked = _visit.IsRecumbent
            cbOedema.Checked = _visit.HasOedema
            nudHC.Value = _visit.HC
            nudMUAC.Value = _visit.MUAC
            nudTSF.Value = _visit.TSF
            nudSSF.Value = _visit.SSF
            txtNotes.Text = Utils.NullableStringToText(_visit.Notes)

            ' One row per milestone: name, assessed box, observed box (enabled once assessed).
            For Each mm As MotorMilestone In [Enum].GetValues(GetType(MotorMilestone))
                ' The milestone's numeric value picks the row. Value 0 sits at y 38 and value 2 at
                ' 38 + 52 = 90.
                Dim y As Integer = 38 + 26 * CInt(mm)
                Dim lbl As New Label()
                lbl.Text = Utils.GetLocalizedMMName(mm)
                lbl.SetBounds(8, y + 2, 155, 20)
                Dim assessed As Boolean, observed As Boolean
                ' The stored milestone value is split into two flags returned through ByRef
                ' arguments.
                Motor.MMToAssessedObserved(_visit.GetMMValue(mm), assessed, observed)
                _mmAssessed(mm) = New CheckBox()
                _mmAssessed(mm).SetBounds(192, y, 20, 20)
                _mmAssessed(mm).Checked = assessed
                _mmObserved(mm) = New CheckBox()
                _mmObserved(mm).SetBounds(264, y, 20, 20)
                _mmObserved(mm).Checked = observed
                ' Observed can only be ticked once the milestone is marked as assessed.
                _mmObserved(mm).Enabled = assessed
                ' The Tag holds the milestone, so the shared handlers can find which row raised
                ' the event.
                _mmAssessed(mm).Tag = mm
                _mmObserved(mm).Tag = mm
                ' Handlers are attached after the initial Checked values are set, so loading a
                ' visit that is already observed does not open MMDialog.
                AddHandler _mmAssessed(mm).CheckedChanged, AddressOf cbMMAssessed_CheckedChanged
                AddHandler _mmObserved(mm).CheckedChanged, AddressOf cbMMObserved_CheckedChanged
                gbMotor.Controls.AddRange(New Control() {lbl, _mmAssessed(mm), _mmObserved(mm)})
            Next

            _addDataLinks = Utils.CreateAddDataControls(pnlAddData, _addData)
        End Sub

        Public ReadOnly Property CurrentVisit() As Visit
            Get
                Return _visit
            End Get
        End Property

        Private Shared Sub SetRange(ByVal nud As NumericUpDownX, ByVal min As Decimal, ByVal max As Decimal)
            nud.Minimum = min
            nud.Maximum = max
        End Sub

        Private Sub cbMMAssessed_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim mm As MotorMilestone = CType(CType(sender, CheckBox).Tag, MotorMilestone)
            ' Unchecking Assessed clears Observed first. That raises cbMMObserved_CheckedChanged
            ' with Checked False, which opens no dialog.
            If Not _mmAssessed(mm).Checked Then _mmObserved(mm).Checked = False
            _mmObserved(mm).Enabled = _mmAssessed(mm).Checked
        End Sub

        Private Sub cbMMObserved_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim mm As MotorMilestone = CType(CType(sender, CheckBox).Tag, MotorMilestone)
            ' "Observed" is confirmed through the milestone's criteria.
            If _mmObserved(mm).Checked Then
                Using dialog As New MMDialog(mm)
                    ' Any result other than OK unticks Observed. That re-enters this handler with
                    ' Checked False and does nothing.
                    If dialog.ShowDialog() <> DialogResult.OK Then _mmObserved(mm).Checked = False
                End Using
            End If
        End Sub

        Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Only Yes resets. The date and the additional data are left as they are.
            If Utils.ShowQuestionBox(Resources.Texts.IAVisitDialog_MsgReset) <> DialogResult.Yes Then Return
            For Each nud As NumericUpDownX In New NumericUpDownX() {nudWeight, nudHeight, nudHC, nudMUAC, nudTSF, nudSSF}
                ' Setting Nothing empties each nullable box.
                nud.Value = Nothing
            Next
            cbRecumbent.Checked = False
            cbOedema.Checked = False
            txtNotes.Text = String.Empty
            For Each cb As CheckBox In _mmAssessed
                ' Unticking each Assessed box also clears and disables its Observed box through
                ' cbMMAssessed_CheckedChanged.
                cb.Checked = False
            Next
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Duplicate dates are checked only for new visits, because an existing visit's date
            ' picker is disabled. Return keeps the dialog open so the date can be changed.
            If _isNew Then
                ' The time part is dropped before comparing with each existing visit's date.
                Dim visitDate As Date = dtpDate.Value.Date
                For Each v As Visit In _child.Visits
                    If v.Date = visitDate Then
                        Utils.ShowWarningBox(Resources.Texts.IAVisitDialog_MsgDateExists)
                        Return
                    End If
                Next
                _visit.Date = visitDate
            End If
            ' Reading NumericUpDownX.Value first parses any text still being typed, so an
            ' unconfirmed entry is saved too.
            _visit.Weight = nudWeight.Value
            _visit.Height = nudHeight.Value
            _visit.IsRecumbent = cbRecumbent.Checked
            _visit.HasOedema = cbOedema.Checked
            _visit.HC = nudHC.Value
            _visit.MUAC = nudMUAC.Value
            _visit.TSF = nudTSF.Value
            _visit.SSF = nudSSF.Value
            _visit.Notes = Utils.TextToNullableString(txtNotes.Text)
            For Each mm As MotorMilestone In [Enum].GetValues(GetType(MotorMilestone))
                ' The two check boxes are combined back into the single stored milestone value.
                _visit.SetMMValue(mm, Motor.AssessedObservedToMM(_mmAssessed(mm).Checked, _mmObserved(mm).Checked))
            Next
            ' Control values are written into _addData through the control links built in the
            ' constructor, and then _addData is assigned to the visit.
            Utils.SaveAddDataFromControls(_addDataLinks)
            _visit.AdditionalData = _addData
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

        Private _child As Child
        Private _visit As Visit
        Private _isNew As Boolean
        Private _addData As AdditionalData
        Private _addDataLinks As Dictionary(Of Variable, Control)
        ''' <summary>
        ''' Indexed by milestone value, these arrays hold indices 0 to 5 (six elements).
        ''' </summary>
        Private _mmAssessed(5) As CheckBox
        Private _mmObserved(5) As CheckBox

    End Class
End Namespace
