' Dialog for entering or editing one survey record: it copies the record's fields into the form on
' load, keeps dependent controls consistent while the user edits, and writes the controls back
' into the same Record object on save. Date of visit, date of birth and the unknown and
' approximate flags feed a shared age computation, RefreshAge, which also enables the motor
' milestone tab, and they also feed ComputeBMI. Six motor milestones are handled through parallel
' arrays indexed by the milestone value, and a prompt dialog opens when a milestone is marked
' observed. Address fields switch between text boxes, lists and SALB boundary combos according to
' survey or application settings, chosen in InitControlsForConfig before any address value is
' shown. The _suspendEvents flag is raised around programmatic changes so that handlers which test
' it do not react to them.
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Reference
Imports VelleRa.BLL.Core.Data
Imports VelleRa.PC.Controls

Namespace Forms
''' <summary>
''' Modal form. Callers read EditedRecord after it closes with DialogResult.OK, since btnSave_Click
''' saves before setting that result.
''' </summary>
Public Class NSRecordDialog
    Inherits FormX

#Region " Fields - Special Constructor "

    'Special Constructor
    Public Sub New(ByVal aSurvey As Survey)
        ' Passing Nothing makes the main constructor create a new Record for the survey.
        Me.New(aSurvey, Nothing)
    End Sub

    ''' <summary>
    ''' Source of the random day of month given to an approximate date of birth.
    ''' </summary>
    Private _random As New Random()

#End Region

#Region " Constructor & Lifetime "

    ''' <summary>
    ''' Sets control ranges, chooses between a new and an existing record, wires the milestone check
    ''' boxes and builds the arrays that map each milestone to its controls. Control values are
    ''' filled later, in the Load handler.
    ''' </summary>
    Public Sub New(ByVal aSurvey As Survey, ByVal aRecord As Record)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' The measurement boxes below take their limits from AnthroComputation, so they use the
        ' same input bounds as the computation.
        Me.nudAge.Minimum = 0
        Me.nudAge.Maximum = 74400

        ' Identifier and weighting boxes only forbid negatives. Their upper bound is the maximum
        ' of the type.
        Me.nudCluster.Minimum = 0
        Me.nudCluster.Maximum = Int32.MaxValue
        Me.nudTeam.Minimum = 0
        Me.nudTeam.Maximum = Int32.MaxValue
        Me.nudRecordID.Minimum = 0
        Me.nudRecordID.Maximum = Int32.MaxValue
        Me.nudHousehold.Minimum = 0
        Me.nudHousehold.Maximum = Int32.MaxValue
        Me.nudWtFactor.Minimum = 0
        Me.nudWtFactor.Maximum = Decimal.MaxValue

        Me.nudWeight.Minimum = AnthroComputation.INPUT_MINWEIGHT
        Me.nudWeight.Maximum = AnthroComputation.INPUT_MAXWEIGHT
        Me.nudHeight.Minimum = AnthroComputation.INPUT_MINLENGTHORHEIGHT
        Me.nudHeight.Maximum = AnthroComputation.INPUT_MAXLENGTHORHEIGHT
        Me.nudHC.Minimum = AnthroComputation.INPUT_MINHC
        Me.nudHC.Maximum = AnthroComputation.INPUT_MAXHC
        Me.nudMUAC.Minimum = AnthroComputation.INPUT_MINMUAC
        Me.nudMUAC.Maximum = AnthroComputation.INPUT_MAXMUAC
        Me.nudTSF.Minimum = AnthroComputation.INPUT_MINTSF
        Me.nudTSF.Maximum = AnthroComputation.INPUT_MAXTSF
        Me.nudSSF.Minimum = AnthroComputation.INPUT_MINSSF
        Me.nudSSF.Maximum = AnthroComputation.INPUT_MAXSSF

        _currentSurvey = aSurvey
        ' A new record gets a date of birth one year before today. An existing record keeps its
        ' own values.
        If aRecord Is Nothing Then
            _currentRecord = New Record(aSurvey)
            _currentRecord.DateOfBirth = Date.Today.AddYears(-1)
            Me.Text = String.Format("{0}: {1}", Resources.Texts.NSRecordDialog_TitleNew, _currentSurvey.Name)
        Else
            _currentRecord = aRecord 'Actually edits the record
            Me.Text = String.Format("{0} - {1}", _currentSurvey.Name, _currentRecord.DisplayName)
        End If

        ' Check box handlers are attached here in code. Each one forwards its milestone to
        ' MMAssCheckedChanged or MMObsCheckedChanged.
        AddHandler Me.cbMM1Ass.CheckedChanged, AddressOf cbMM1Ass_CheckedChanged
        AddHandler Me.cbMM2Ass.CheckedChanged, AddressOf cbMM2Ass_CheckedChanged
        AddHandler Me.cbMM3Ass.CheckedChanged, AddressOf cbMM3Ass_CheckedChanged
        AddHandler Me.cbMM4Ass.CheckedChanged, AddressOf cbMM4Ass_CheckedChanged
        AddHandler Me.cbMM5Ass.CheckedChanged, AddressOf cbMM5Ass_CheckedChanged
        AddHandler Me.cbMM6Ass.CheckedChanged, AddressOf cbMM6Ass_CheckedChanged
        AddHandler Me.cbMM1Obs.CheckedChanged, AddressOf cbMM1Obs_CheckedChanged
        AddHandler Me.cbMM5Obs.CheckedChanged, AddressOf cbMM5Obs_CheckedChanged
        AddHandler Me.cbMM3Obs.CheckedChanged, AddressOf cbMM3Obs_CheckedChanged
        AddHandler Me.cbMM4Obs.CheckedChanged, AddressOf cbMM4Obs_CheckedChanged
        AddHandler Me.cbMM2Obs.CheckedChanged, AddressOf cbMM2Obs_CheckedChanged
        AddHandler Me.cbMM6Obs.CheckedChanged, AddressOf cbMM6Obs_CheckedChanged

        ' These are six-element arrays, indices 0 to 5, in milestone order. The milestone enum
        ' value is used directly as the index everywhere else in the class, so each array must
        ' keep the MM1 to MM6 order.
        Me._mmAssessedBoxes = New CheckBox(5) {}
        Me._mmAssessedBoxes(0) = Me.cbMM1Ass
        Me._mmAssessedBoxes(1) = Me.cbMM2Ass
        Me._mmAssessedBoxes(2) = Me.cbMM3Ass
        Me._mmAssessedBoxes(3) = Me.cbMM4Ass
        Me._mmAssessedBoxes(4) = Me.cbMM5Ass
        Me._mmAssessedBoxes(5) = Me.cbMM6Ass

        Me._mmObservedBoxes = New CheckBox(5) {}
        Me._mmObservedBoxes(0) = Me.cbMM1Obs
        Me._mmObservedBoxes(1) = Me.cbMM2Obs
        Me._mmObservedBoxes(2) = Me.cbMM3Obs
        Me._mmObservedBoxes(3) = Me.cbMM4Obs
        Me._mmObservedBoxes(4) = Me.cbMM5Obs
        Me._mmObservedBoxes(5) = Me.cbMM6Obs

        Me._mmReportedPics = New PictureBox(5) {}
        Me._mmReportedPics(0) = Me.pbMM1Rep
        Me._mmReportedPics(1) = Me.pbMM2Rep
        Me._mmReportedPics(2) = Me.pbMM3Rep
        Me._mmReportedPics(3) = Me.pbMM4Rep
        Me._mmReportedPics(4) = Me.pbMM5Rep
        Me._mmReportedPics(5) = Me.pbMM6Rep

        Me._mmNoteLabels = New Label(5) {}
        Me._mmNoteLabels(0) = Me.lblMM1Notes
        Me._mmNoteLabels(1) = Me.lblMM2Notes
        Me._mmNoteLabels(2) = Me.lblMM3Notes
        Me._mmNoteLabels(3) = Me.lblMM4Notes
        Me._mmNoteLabels(4) = Me.lblMM5Notes
        Me._mmNoteLabels(5) = Me.lblMM6Notes

        Me._mmRepLabels = New Label(5) {}
        Me._mmRepLabels(0) = Me.lblMM1Rep
        Me._mmRepLabels(1) = Me.lblMM2Rep
        Me._mmRepLabels(2) = Me.lblMM3Rep
        Me._mmRepLabels(3) = Me.lblMM4Rep
        Me._mmRepLabels(4) = Me.lblMM5Rep
        Me._mmRepLabels(5) = Me.lblMM6Rep

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns the record object the dialog edits in place. For an existing record it is the same
    ''' instance that was passed to the constructor.
    ''' </summary>
    Public ReadOnly Property EditedRecord() As Record
        Get
            Return Me._currentRecord
        End Get
    End Property

#End Region

#Region " Fields - Controls - Member Data "

    Private _currentSurvey As Survey
    Private _currentRecord As Record
    ''' <summary>
    ''' Links each additional-data variable to the control generated for it. It is created in the
    ''' Load handler and read back by SaveRecord.
    ''' </summary>
    Dim _addDataVarLinks As Dictionary(Of Variable, Control)
    ''' <summary>
    ''' Raised around programmatic control changes. Handlers that test it return early or skip
    ''' prompts, so such changes are not taken as user input.
    ''' </summary>
    Private _suspendEvents As Boolean

    'Date of birth last accepted, restored while the date is approximate
    Private _dobPrevDate As Date
    Private _mmAssessedBoxes As CheckBox()
    Private _mmObservedBoxes As CheckBox()
    Private _mmReportedPics As PictureBox()
    ''' <summary>
    ''' Reported flag per milestone, indexed like the control arrays. SetReported writes it and
    ''' SaveRecord reads it.
    ''' </summary>
    Private _mmReported(5) As Boolean
    Private _mmNoteLabels As Label()
    Private _mmRepLabels As Label()

    'Address fields data
    Private _districtState As Nullable(Of Boolean)
    ''' <summary>
    ''' For each address state, True shows the list combo, False shows the text box, and Nothing
    ''' shows neither. _salbState only matters through HasValue, which marks SALB mode.
    ''' _countryStateForSALB selects the SALB country combo.
    ''' </summary>
    Private _provinceState As Nullable(Of Boolean)
    Private _stateState As Nullable(Of Boolean)
    Private _countryState As Nullable(Of Boolean)
    Private _countryStateForSALB As Nullable(Of Boolean)
    Private _salbState As Nullable(Of Boolean)

#End Region

#Region " Events - Implementation "

    ''' <summary>
    ''' Fills the form from the record. InitControlsForConfig must run first, because the address
    ''' states it sets decide which controls receive the address values at the end of this method.
    ''' </summary>
    Private Sub NSRecordDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.InitControlsForConfig()

        Me.nudWtFactor.Value = _currentRecord.WeightingFactor

        Me.nudCluster.Value = _currentRecord.Cluster
        ' An identifier box is disabled when the survey generates that identifier automatically.
        ' SaveRecord then fills the identifier only if the box is empty.
        Me.nudCluster.Enabled = Not _currentSurvey.Options.UseAutoIDCluster
        Me.nudTeam.Value = _currentRecord.Team
        Me.nudTeam.Enabled = Not _currentSurvey.Options.UseAutoIDTeam
        Me.nudRecordID.Value = _currentRecord.DisplayID
        Me.nudRecordID.Enabled = Not _currentSurvey.Options.UseAutoIDRecord
        Me.nudHousehold.Value = _currentRecord.Household
        Me.nudHousehold.Enabled = Not _currentSurvey.Options.UseAutoIDHousehold
        Me.txtFirstName.Text = _currentRecord.FirstName
        Me.txtLastName.Text = _currentRecord.LastName
        ' A record with Gender.Undefined shows as Female.
        Me.rbSexFemale.Checked = _currentRecord.Sex = Gender.Girl OrElse _currentRecord.Sex = Gender.Undefined 'Default to Female
        Me.rbSexMale.Checked = _currentRecord.Sex = Gender.Boy
        ' Suspended so that setting the dates, the flags and the age does not run the date
        ' handlers. Those handlers would clamp or randomise the date of birth before everything is
        ' loaded.
        _suspendEvents = True
        Me.dtpDateOfVisit.Value = _currentRecord.Date
        ' The picker always needs a date: the stored date of birth, else the visit date, else
        ' today. cbDateIsUnknown, set just below, records whether that date is real.
        Me.dtpDateOfBirth.Value = If(_currentRecord.DateOfBirth.HasValue, _currentRecord.DateOfBirth.Value, If(_currentRecord.Date.HasValue, _currentRecord.Date.Value, Date.Today))
        Me._dobPrevDate = Me.dtpDateOfBirth.Value
        Me.cbDateIsApprox.Checked = _currentRecord.DateOfBirthIsApprox
        Me.cbDateIsUnknown.Checked = Not _currentRecord.DateOfBirth.HasValue
        ' RefreshAge at the end of the load clears this box again when both dates are known.
        Me.nudAge.Value = _currentRecord.Age
        _suspendEvents = False
        Me.nudWeight.Value = _currentRecord.Weight
        Me.nudHeight.Value = _currentRecord.Height
        Me.rbRecumbent.Checked = _currentRecord.IsRecumbent
        ' A missing oedema value leaves Yes unchecked.
        Me.rbOedemaYes.Checked = (If(_currentRecord.HasOedema.HasValue, _currentRecord.HasOedema.Value, False))
        Me.nudMUAC.Value = _currentRecord.MUAC
        Me.nudHC.Value = _currentRecord.HC
        Me.nudTSF.Value = _currentRecord.TSF
        Me.nudSSF.Value = _currentRecord.SSF

        Me.txtNotes.Text = Utils.NullableStringToText(_currentRecord.Notes)

        ' Each stored milestone value is split into assessed and observed flags. Suspension keeps
        ' MMObsCheckedChanged from opening its dialog when observed is set here, though
        ' MMAssCheckedChanged still runs.
        For Each mm As MotorMilestone In [Enum].GetValues(GetType(MotorMilestone))
            _suspendEvents = True
            Dim assessed As Boolean = False, observed As Boolean = False
            Motor.MMToAssessedObserved(_currentRecord.GetMMValue(mm), assessed, observed)
            Me._mmAssessedBoxes(mm).Checked = assessed
            Me._mmObservedBoxes(mm).Checked = observed
            ' Observed can only be ticked when assessed is ticked. MMAssCheckedChanged keeps this
            ' rule afterwards.
            Me._mmObservedBoxes(mm).Enabled = assessed
            Dim isReported As Boolean = _currentRecord.GetMMIsReportedValue(mm)
            Me.SetReported(mm, isReported)

            Me._mmNoteLabels(mm).Text = String.Empty
            ' The colour depends on age in months, so it is computed only when the date of birth
            ' is known and a visit date exists. Otherwise the NotAssessed colour is used.
            If (Not Me.cbDateIsUnknown.Checked AndAlso Me.dtpDateOfVisit.Value IsNot Nothing) Then
                Dim state As MotorMilestoneState = Motor.GetMMState(mm, AnthroComputation.GetAgeInMonths(Me.dtpDateOfBirth.Value, Me.dtpDateOfVisit.Value.Value), Me._mmAssessedBoxes(mm).Checked, Me._mmObservedBoxes(mm).Checked, False)
                Me._mmNoteLabels(mm).BackColor = Utils.GetMMColorFromState(state)
            Else
                Me._mmNoteLabels(mm).BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAssessed)
            End If
            _suspendEvents = False
        Next
        ' Runs once after all values are set and outside suspension. It fills the age label,
        ' decides whether the motor tab is enabled and shows the BMI.
        Me.RefreshAge()
        Me.ComputeBMI()

        'Additional data
        Me._addDataVarLinks = Utils.CreateAddDataControls(Me.pnlAdditionalData, Me._currentRecord.AdditionalData)

        'Copy fields from last record if any are empty
        Dim latestRecord As Record = Nothing
        ' Finds the record with the latest LastUpdatedAt. On ties the first one met in Records is
        ' kept. An empty Records leaves latestRecord as Nothing, and nothing is copied.
        For Each r As Record In Me._currentSurvey.Records
            If latestRecord Is Nothing OrElse r.LastUpdatedAt > latestRecord.LastUpdatedAt Then
                latestRecord = r
            End If
        Next

        ' Only empty address fields are filled. The values are written into the record object here
        ' at load time, not at save. A SALB code is copied together with its name.
        If latestRecord IsNot Nothing Then
            If Me._currentRecord.District Is Nothing AndAlso latestRecord.District IsNot Nothing Then _
                Me._currentRecord.District = latestRecord.District
            If Me._currentRecord.Province Is Nothing AndAlso latestRecord.Province IsNot Nothing Then _
                Me._currentRecord.Province = latestRecord.Province
            If Me._currentRecord.AddressState Is Nothing AndAlso latestRecord.AddressState IsNot Nothing Then _
                Me._currentRecord.AddressState = latestRecord.AddressState
            If Me._currentRecord.Country Is Nothing AndAlso latestRecord.Country IsNot Nothing Then _
                Me._currentRecord.Country = latestRecord.Country
            If Me._currentRecord.SALBLevel1 Is Nothing AndAlso latestRecord.SALBLevel1 IsNot Nothing Then
                Me._currentRecord.SALBLevel1 = latestRecord.SALBLevel1
                Me._currentRecord.SALBLevel1Name = latestRecord.SALBLevel1Name
            End If
            If Me._currentRecord.SALBLevel2 Is Nothing AndAlso latestRecord.SALBLevel2 IsNot Nothing Then
                Me._currentRecord.SALBLevel2 = latestRecord.SALBLevel2
                Me._currentRecord.SALBLevel2Name = latestRecord.SALBLevel2Name
            End If
        End If

        ' Each value goes to the text box or the combo according to its state. A field in the
        ' Nothing state gets neither.
        If Me._districtState.HasValue AndAlso Not Me._districtState.Value Then _
            txtDistrict.Text = Utils.NullableStringToText(Me._currentRecord.District)
        If Me._districtState.HasValue AndAlso Me._districtState.Value Then _
            cmbDistrict.Text = Utils.NullableStringToText(Me._currentRecord.District)

        If Me._provinceState.HasValue AndAlso Not Me._provinceState.Value Then _
            txtProvince.Text = Utils.NullableStringToText(Me._currentRecord.Province)
        If Me._provinceState.HasValue AndAlso Me._provinceState.Value Then _
            cmbProvince.Text = Utils.NullableStringToText(Me._currentRecord.Province)

        If Me._stateState.HasValue AndAlso Not Me._stateState.Value Then _
            txtState.Text = Utils.NullableStringToText(Me._currentRecord.AddressState)
        If Me._stateState.HasValue AndAlso Me._stateState.Value Then _
            cmbState.Text = Utils.NullableStringToText(Me._currentRecord.AddressState)

        ' A country shown as a text box means lists or free-text mode, not SALB. Nothing below
        ' applies, so the method ends here.
        If Me._countryState.HasValue AndAlso Not Me._countryState.Value Then
            txtCountry.Text = Utils.NullableStringToText(Me._currentRecord.Country)
            Return
        End If
        ' A value of -1 in the survey options means the application setting is used. The same rule
        ' appears in cmbCountry_SelectedIndexChanged, SaveRecord and InitControlsForConfig.
        Dim addressRef As Integer = Program.AppSettings.AddressRefData
        If Me._currentSurvey.Options.AddressRefData <> -1 Then _
            addressRef = Me._currentSurvey.Options.AddressRefData
        cmbCountry.Text = Utils.NullableStringToText(Me._currentRecord.Country)
        ' Both country combos get the text, though only the one for the current mode is visible.
        cmbCountrySALB.Text = Utils.NullableStringToText(Me._currentRecord.Country)
        ' Order matters here. Level 1 is loaded for the country, then the stored level 1 is
        ' selected, then level 2 is loaded for it before the stored level 2 can be selected. Names
        ' are taken back from the combos so they match the boundary lists.
        If addressRef = Config.AddressReference.UseSALB Then
            RefreshSALBLevel1And2()
            If Me._currentRecord.SALBLevel1 IsNot Nothing Then
                cmbSALBLevel1.SelectedValue = Me._currentRecord.SALBLevel1
                Me._currentRecord.SALBLevel1Name = cmbSALBLevel1.Text
                RefreshSALBLevel2()
                If Me._currentRecord.SALBLevel2 IsNot Nothing Then
                    cmbSALBLevel2.SelectedValue = Me._currentRecord.SALBLevel2
                    Me._currentRecord.SALBLevel2Name = cmbSALBLevel2.Text
                End If
            End If
        End If
    End Sub

    Private Sub tabcTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The warning fires when the tab at index 1 is selected while tabpMotor is disabled, which
        ' RefreshAge does for an age above Motor.MM_MAXMONTHS months.
        If tabcTabs.SelectedIndex = 1 AndAlso (Not Me.tabpMotor.Enabled) Then _
            Utils.ShowWarningBox(Resources.Texts._Msg_MMChildTooOld)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The record is written before DialogResult is set, so a caller that sees OK finds the
        ' changes already in EditedRecord.
        Me.SaveRecord()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing is written from the controls. Values the Load handler placed in the record stay
        ' there.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' A visit date earlier than the date of birth pulls the date of birth back to the visit date.
    ''' Example: a visit on 1 May 2020 with a birth date of 10 June 2020 gives a birth date of 1 May
    ''' 2020. The age and BMI are then recomputed.
    ''' </summary>
    Private Sub dtpDateOfVisit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Me._suspendEvents = True) Then
            Return
        End If
        If (dtpDateOfVisit.Value IsNot Nothing AndAlso dtpDateOfBirth.Value > dtpDateOfVisit.Value) Then
            Me._suspendEvents = True
            Me.dtpDateOfBirth.Value = dtpDateOfVisit.Value.Value
            ' Kept in step so the approximate-date check in dtpDateOfBirth_ValueChanged compares
            ' against the clamped date.
            Me._dobPrevDate = Me.dtpDateOfBirth.Value
            Me._suspendEvents = False
        End If
        Me.RefreshAge()
        Me.ComputeBMI()
    End Sub

    ''' <summary>
    ''' While the date is approximate, only month and year may change. A changed day is undone by
    ''' restoring _dobPrevDate. An unchanged day means the month or year moved, so a new random day
    ''' is drawn. Example: with a previous date of 15 March, picking 15 April gives a random day
    ''' from 1 to 30 April, while picking 20 March restores 15 March.
    ''' </summary>
    Private Sub dtpDateOfBirth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Me._suspendEvents = True) Then
            Return
        End If
        If (cbDateIsApprox.Checked) Then
            If (Me._dobPrevDate.Day <> Me.dtpDateOfBirth.Value.Day) Then
                Me._suspendEvents = True
                Me.dtpDateOfBirth.Value = Me._dobPrevDate
                Me._suspendEvents = False
                Return
            Else
                Me._suspendEvents = True
                Me.dtpDateOfBirth.Value = New Date(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month, _random.Next(1, Date.DaysInMonth(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month) + 1))
                Me._suspendEvents = False
            End If
        End If
        ' The date of birth may not be after the visit date, whichever path set it.
        If (dtpDateOfVisit.Value IsNot Nothing AndAlso dtpDateOfBirth.Value > dtpDateOfVisit.Value) Then
            Me._suspendEvents = True
            Me.dtpDateOfBirth.Value = Me.dtpDateOfVisit.Value.Value
            Me._suspendEvents = False
        End If
        ' Recorded only after randomising and clamping, so the next day comparison uses the date
        ' actually shown.
        Me._dobPrevDate = Me.dtpDateOfBirth.Value
        Me.RefreshAge()
    End Sub

    ''' <summary>
    ''' Ticking approximate randomises the day at once. The picker change happens under suspension,
    ''' so dtpDateOfBirth_ValueChanged does not revert it. Unticking changes nothing here.
    ''' </summary>
    Private Sub cbDateIsApprox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Me._suspendEvents = True) Then
            Return
        End If
        If (Me.cbDateIsApprox.Checked) Then
            Me._suspendEvents = True
            ' Random.Next excludes its upper bound, so one is added and the day drawn runs from 1
            ' to DaysInMonth. A 31-day month gives a day from 1 to 31.
            Me.dtpDateOfBirth.Value = New Date(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month, _random.Next(1, Date.DaysInMonth(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month) + 1))
            ' The random day can land after the visit date when both fall in the same month, so
            ' the clamp runs again.
            If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Me.dtpDateOfBirth.Value > Me.dtpDateOfVisit.Value) Then
                Me.dtpDateOfBirth.Value = Me.dtpDateOfVisit.Value.Value
            End If
            Me._dobPrevDate = Me.dtpDateOfBirth.Value
            Me._suspendEvents = False
        End If
    End Sub

    ''' <summary>
    ''' This handler does not test _suspendEvents. Unticking clears approximate under suspension, so
    ''' cbDateIsApprox_CheckedChanged returns without randomising the day.
    ''' </summary>
    Private Sub cbDateIsUnknown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (cbDateIsUnknown.Checked = True) Then
            Me.cbDateIsApprox.Enabled = False
            Me.dtpDateOfBirth.Enabled = False
        Else
            Me._suspendEvents = True
            cbDateIsApprox.Checked = False
            Me._suspendEvents = False
            Me.cbDateIsApprox.Enabled = True
            Me.dtpDateOfBirth.Enabled = True
        End If
        ' RefreshAge switches between the date-based age and the age box according to the new
        ' flag.
        Me.RefreshAge()
    End Sub

    ''' <summary>
    ''' Weight, height, position and oedema all feed the BMI, so each change recomputes it.
    ''' </summary>
    Private Sub nudWeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ComputeBMI()
    End Sub

    Private Sub nudHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ComputeBMI()
    End Sub

    Private Sub rbRecumbent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ComputeBMI()
    End Sub

    Private Sub rbOedemaYes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ComputeBMI()
    End Sub

    Private Sub tsbMMGraph_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The record is saved first so the graph dialog works on the current inputs. The weight
        ' indicator follows whether the result is a length, and the last argument tells whether
        ' the motor tab is the one selected.
        Me.SaveRecord()

        Dim graphsDialog As GraphDialog
        graphsDialog = New GraphDialog(Me._currentSurvey, Me._currentRecord, If(Me._currentRecord.AnthroResult.IsLength, GraphIndicator.Weight4Length, GraphIndicator.Weight4Height), Me.tabcTabs.SelectedTab Is tabpMotor)
        graphsDialog.ShowDialog()
        graphsDialog.Dispose()
    End Sub

    ''' <summary>
    ''' In SALB mode, selecting a country reloads both SALB levels. In other modes nothing happens.
    ''' The survey is tested for Nothing here, unlike the other places that use this rule.
    ''' </summary>
    Private Sub cmbCountry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim addressRef As Integer = Program.AppSettings.AddressRefData
        If Me._currentSurvey IsNot Nothing AndAlso Me._currentSurvey.Options.AddressRefData <> -1 Then _
            addressRef = Me._currentSurvey.Options.AddressRefData
        If addressRef = Config.AddressReference.UseSALB Then
            RefreshSALBLevel1And2()
        End If
    End Sub

    ''' <summary>
    ''' A new level 1 reloads the level 2 list for it.
    ''' </summary>
    Private Sub cmbSALBLevel1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RefreshSALBLevel2()
    End Sub

    ''' <summary>
    ''' The twelve check box handlers only forward their milestone to the two shared handlers.
    ''' </summary>
    Private Sub cbMM1Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM1)
    End Sub

    Private Sub cbMM2Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM2)
    End Sub

    Private Sub cbMM3Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM3)
    End Sub

    Private Sub cbMM4Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM4)
    End Sub

    Private Sub cbMM5Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM5)
    End Sub

    Private Sub cbMM6Ass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMAssCheckedChanged(MotorMilestone.MM6)
    End Sub

    Private Sub cbMM1Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM1)
    End Sub

    Private Sub cbMM2Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM2)
    End Sub

    Private Sub cbMM3Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM3)
    End Sub

    Private Sub cbMM4Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM4)
    End Sub

    Private Sub cbMM5Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM5)
    End Sub

    Private Sub cbMM6Obs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        MMObsCheckedChanged(MotorMilestone.MM6)
    End Sub

#End Region

#Region " Methods - Private - Saving & Refreshing "

    ''' <summary>
    ''' Copies the controls back into _currentRecord in place, then writes the additional data.
    ''' </summary>
    Private Sub SaveRecord()
        Me._currentRecord.Date = Me.dtpDateOfVisit.Value
        Me._currentRecord.WeightingFactor = Me.nudWtFactor.Value.Value
        ' The box wins when it has a value or auto numbering is off. Only an empty box with auto
        ' numbering on asks the survey for a new ID. Example: with auto cluster on and the box
        ' empty, GetNewClusterID() is used; a box showing 7 gives 7 either way. Fix drops any
        ' fraction, so 7.9 is stored as 7.
        If (Me.nudCluster.Value IsNot Nothing OrElse Me._currentSurvey.Options.UseAutoIDCluster = False) Then
            Me._currentRecord.Cluster = If(Me.nudCluster.Value.HasValue, CInt(Fix(Me.nudCluster.Value.Value)), CType(Nothing, Nullable(Of Integer)))
        Else
            Me._currentRecord.Cluster = Me._currentSurvey.GetNewClusterID()
        End If
        If (Me.nudTeam.Value IsNot Nothing OrElse Me._currentSurvey.Options.UseAutoIDTeam = False) Then
            Me._currentRecord.Team = If(Me.nudTeam.Value.HasValue, CInt(Fix(Me.nudTeam.Value.Value)), CType(Nothing, Nullable(Of Integer)))
        Else
            Me._currentRecord.Team = Me._currentSurvey.GetNewTeamID()
        End If
        If (Me.nudRecordID.Value IsNot Nothing OrElse Me._currentSurvey.Options.UseAutoIDRecord = False) Then
            Me._currentRecord.DisplayID = If(Me.nudRecordID.Value.HasValue, CInt(Fix(Me.nudRecordID.Value.Value)), CType(Nothing, Nullable(Of Integer)))
        Else
            Me._currentRecord.DisplayID = Me._currentSurvey.GetNewRecordID()
        End If
        If (Me.nudHousehold.Value IsNot Nothing OrElse Me._currentSurvey.Options.UseAutoIDHousehold = False) Then
            Me._currentRecord.Household = If(Me.nudHousehold.Value.HasValue, CInt(Fix(Me.nudHousehold.Value.Value)), CType(Nothing, Nullable(Of Integer)))
        Else
            Me._currentRecord.Household = Me._currentSurvey.GetNewHouseholdID()
        End If
        Me._currentRecord.FirstName = Utils.TextToNullableString(Me.txtFirstName.Text)
        Me._currentRecord.LastName = Utils.TextToNullableString(Me.txtLastName.Text)
        ' Any state other than Female, including Gender.Undefined, is saved as Male.
        Me._currentRecord.Sex = If(Me.rbSexFemale.Checked, Gender.Girl, Gender.Boy)
        ' An unknown date of birth is stored as Nothing, even though the picker still holds a
        ' date.
        Me._currentRecord.DateOfBirth = If(Me.cbDateIsUnknown.Checked, CType(Nothing, Nullable(Of DateTime)), Me.dtpDateOfBirth.Value)
        Me._currentRecord.DateOfBirthIsApprox = Me.cbDateIsApprox.Checked
        ' When both dates are known, RefreshAge has set this box to Nothing, so Nothing is stored
        ' as the age.
        Me._currentRecord.Age = Me.nudAge.Value
        Me._currentRecord.Height = Me.nudHeight.Value
        Me._currentRecord.Weight = Me.nudWeight.Value
        Me._currentRecord.IsRecumbent = Me.rbRecumbent.Checked
        Me._currentRecord.HasOedema = Me.rbOedemaYes.Checked
        Me._currentRecord.HC = Me.nudHC.Value
        Me._currentRecord.MUAC = Me.nudMUAC.Value
        Me._currentRecord.TSF = Me.nudTSF.Value
        Me._currentRecord.SSF = Me.nudSSF.Value
        Me._currentRecord.Notes = Utils.TextToNullableString(Me.txtNotes.Text)
        ' The text box takes precedence over the combo. When neither is shown, the stored value
        ' is left unchanged. The states are read, not Visible, which is False off the selected tab.
        If Me._districtState = False Then
            ' Comparing a Nullable Boolean that is Nothing gives Nothing, which If treats as
            ' False, so a field in the Nothing state fails both tests. Entered text is trimmed,
            ' and blank text becomes Nothing.
            Me._currentRecord.District = If(Me.txtDistrict.Text.Trim().Length = 0, Nothing, Me.txtDistrict.Text.Trim())
        ElseIf Me._districtState Then
            Me._currentRecord.District = If(Me.cmbDistrict.Text.Trim().Length = 0, Nothing, Me.cmbDistrict.Text.Trim())
        End If
        If Me._provinceState = False Then
            Me._currentRecord.Province = If(Me.txtProvince.Text.Trim().Length = 0, Nothing, Me.txtProvince.Text.Trim())
        ElseIf Me._provinceState Then
            Me._currentRecord.Province = If(Me.cmbProvince.Text.Trim().Length = 0, Nothing, Me.cmbProvince.Text.Trim())
        End If
        If Me._stateState = False Then
            Me._currentRecord.AddressState = If(Me.txtState.Text.Trim().Length = 0, Nothing, Me.txtState.Text.Trim())
        ElseIf Me._stateState Then
            Me._currentRecord.AddressState = If(Me.cmbState.Text.Trim().Length = 0, Nothing, Me.cmbState.Text.Trim())
        End If
        If Me._countryState = False Then
            Me._currentRecord.Country = If(Me.txtCountry.Text.Trim().Length = 0, Nothing, Me.txtCountry.Text.Trim())
        ElseIf Me._countryState Then
            Me._currentRecord.Country = If(Me.cmbCountry.Text.Trim().Length = 0, Nothing, Me.cmbCountry.Text.Trim())
        End If

        ' In SALB mode the country comes from the SALB combo, replacing anything set just above.
        ' SelectedValue is Nothing when no boundary is selected, which stores Nothing as the code.
        If Me._countryStateForSALB Then
            Dim addressRef As Integer = Program.AppSettings.AddressRefData
            If Me._currentSurvey.Options.AddressRefData <> -1 Then _
                addressRef = Me._currentSurvey.Options.AddressRefData
            Me._currentRecord.Country = If(Me.cmbCountrySALB.Text.Trim().Length = 0, Nothing, Me.cmbCountrySALB.Text.Trim())
            If addressRef = Config.AddressReference.UseSALB Then
                Me._currentRecord.SALBLevel1 = DirectCast(Me.cmbSALBLevel1.SelectedValue, String)
                Me._currentRecord.SALBLevel1Name = Me.cmbSALBLevel1.Text
                Me._currentRecord.SALBLevel2 = DirectCast(Me.cmbSALBLevel2.SelectedValue, String)
                Me._currentRecord.SALBLevel2Name = Me.cmbSALBLevel2.Text
            End If
        End If

        ' Assessed and observed are combined back into one value per milestone. The reported flag
        ' comes from _mmReported, not from the pictures.
        For Each mm As MotorMilestone In [Enum].GetValues(GetType(MotorMilestone))
            Me._currentRecord.SetMMValue(mm, Motor.AssessedObservedToMM(Me._mmAssessedBoxes(mm).Checked, Me._mmObservedBoxes(mm).Checked))
            Me._currentRecord.SetMMIsReportedValue(mm, Me._mmReported(mm))
        Next

        ' Additional data is written through the links built at load.
        Utils.SaveAddDataFromControls(Me._addDataVarLinks)
    End Sub

    ''' <summary>
    ''' Age comes from the two dates when the visit date exists and the birth date is known;
    ''' otherwise it comes from the age box, converted to months. Example: 30.6 months truncates to
    ''' 30. The motor tab is enabled only up to Motor.MM_MAXMONTHS months. With neither source, the
    ''' label shows not available and the tab keeps its previous state.
    ''' </summary>
    Private Sub RefreshAge()
        If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Me.cbDateIsUnknown.Checked = False) Then
            Dim months As Integer = CInt(Fix(AnthroComputation.GetAgeInMonths(Me.dtpDateOfBirth.Value, Me.dtpDateOfVisit.Value.Value)))
            Me.lblAge.Text = Utils.GetLocalizedAgeFromMonths(months)
            Me.tabpMotor.Enabled = months <= Motor.MM_MAXMONTHS
        ElseIf (Me.nudAge.Value IsNot Nothing) Then
            Dim months As Integer = CInt(Fix(AnthroComputation.GetAgeInMonths(Me.nudAge.Value.Value)))
            Me.lblAge.Text = Utils.GetLocalizedAgeFromMonths(months)
            Me.tabpMotor.Enabled = months <= Motor.MM_MAXMONTHS
        Else
            Me.lblAge.Text = String.Format("{0}: {1}", Resources.Texts._Label_Age, Resources.Texts._Value_NA)
        End If

        ' A date-based age replaces the typed age, so the box is cleared and locked. It reopens
        ' when the visit date is missing or the birth date is unknown.
        If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Me.cbDateIsUnknown.Checked = False) Then
            Me.nudAge.Value = Nothing
            Me.nudAge.Enabled = False
        Else
            Me.nudAge.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' BMI is shown only with a weight, a height and oedema set to No. Height is first adjusted by
    ''' AnthroComputation for age and measuring position. The age is in days from the dates, else
    ''' the age box value passed as it is, else there is no adjustment. The result is rounded to one
    ''' decimal.
    ''' </summary>
    Private Sub ComputeBMI()
        If (Me.nudWeight.Value IsNot Nothing AndAlso Me.nudHeight.Value IsNot Nothing AndAlso Me.rbOedemaNo.Checked = True) Then
            Dim adjustedLengthOrHeight As Decimal
            If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Me.cbDateIsUnknown.Checked = False) Then
                adjustedLengthOrHeight = AnthroComputation.GetAdjustedLengthOrHeight(CDec(AnthroComputation.GetAgeInDays(Me.dtpDateOfBirth.Value, Me.dtpDateOfVisit.Value.Value)), Me.nudHeight.Value.Value, Me.rbRecumbent.Checked)
            ElseIf (Me.nudAge.Value IsNot Nothing) Then
                adjustedLengthOrHeight = AnthroComputation.GetAdjustedLengthOrHeight(Me.nudAge.Value.Value, Me.nudHeight.Value.Value, Me.rbRecumbent.Checked)
            Else
                adjustedLengthOrHeight = Me.nudHeight.Value.Value
            End If
            Me.lblBMI.Text = AnthroComputation.Round(AnthroComputation.ComputeExactBMI(Me.nudWeight.Value.Value, adjustedLengthOrHeight), 1).ToString()
        Else
            Me.lblBMI.Text = Resources.Texts._Value_NA
        End If
    End Sub

    ''' <summary>
    ''' The reported flag is kept here as well as shown: a control on a tab page that is not shown
    ''' reads as not Visible, so the pictures cannot be read back on save.
    ''' </summary>
    Private Sub SetReported(ByVal m As MotorMilestone, ByVal reported As Boolean)
        Me._mmReported(m) = reported
        ' The picture and label appear only for a reported milestone.
        Me._mmReportedPics(m).Visible = reported
        Me._mmRepLabels(m).Visible = reported
    End Sub

    ''' <summary>
    ''' Unticking assessed also clears observed and reported under suspension. The observed box is
    ''' then enabled to match assessed, and the note colour is recomputed. This handler runs even
    ''' while events are suspended.
    ''' </summary>
    Private Sub MMAssCheckedChanged(ByVal m As MotorMilestone)
        If Not Me._mmAssessedBoxes(m).Checked Then
            Me._suspendEvents = True
            Me._mmObservedBoxes(m).Checked = False
            Me.SetReported(m, False)
            Me._suspendEvents = False
        End If
        Me._mmObservedBoxes(m).Enabled = Me._mmAssessedBoxes(m).Checked
        Me._mmNoteLabels(m).Text = String.Empty
        If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Not Me.cbDateIsUnknown.Checked) Then
            Dim state As MotorMilestoneState = Motor.GetMMState(m, AnthroComputation.GetAgeInMonths(Me.dtpDateOfBirth.Value, Me.dtpDateOfVisit.Value.Value), Me._mmAssessedBoxes(m).Checked, Me._mmObservedBoxes(m).Checked, False)
            Me._mmNoteLabels(m).BackColor = Utils.GetMMColorFromState(state)
        Else
            Me._mmNoteLabels(m).BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAssessed)
        End If
    End Sub

    ''' <summary>
    ''' When the user ticks observed, MMDialog opens. Cancelling unticks the box, and accepting asks
    ''' whether the milestone was reported. Under suspension the dialog and question are skipped and
    ''' the box keeps its state. Unticking clears reported.
    ''' </summary>
    Private Sub MMObsCheckedChanged(ByVal m As MotorMilestone)
        If Me._mmObservedBoxes(m).Checked Then
            If Not Me._suspendEvents Then
                Dim dialog As New MMDialog(m)
                dialog.Width = 310
                Dim result As DialogResult = dialog.ShowDialog()
                dialog.Dispose()
                If (result <> DialogResult.OK) Then
                    Me._suspendEvents = True
                    Me._mmObservedBoxes(m).Checked = False
                    Me.SetReported(m, False)
                    Me._suspendEvents = False
                Else
                    Me.SetReported(m, Utils.ShowQuestionBox(Resources.Texts.NSRecordDialog_MsgIsReported) = DialogResult.Yes)

                    'if cbMM6Obs is checked, mark all previous as assessed and observed as well
                    If m = MotorMilestone.MM6 Then
                        ' Observing MM6 marks each earlier milestone that is not yet assessed as
                        ' assessed and observed, with the reported answer given for MM6.
                        ' Suspension stops a dialog for each one: the assessed change enables the
                        ' observed box, and the observed change only recolours. Milestones already
                        ' assessed are left as they are.
                        For i As Integer = 0 To MotorMilestone.MM6 - 1
                            If Not Me._mmAssessedBoxes(i).Checked Then
                                Me._suspendEvents = True
                                Me._mmAssessedBoxes(i).Checked = True
                                Me._mmObservedBoxes(i).Checked = True
                                Me.SetReported(CType(i, MotorMilestone), Me._mmReported(m))
                                Me._suspendEvents = False
                            End If
                        Next
                    End If
                End If
            End If
        Else
            Me.SetReported(m, False)
        End If

        ' The notes are cleared and the colour is recomputed from the current age and boxes, as in
        ' MMAssCheckedChanged.
        Me._mmNoteLabels(m).Text = String.Empty

        If (Me.dtpDateOfVisit.Value IsNot Nothing AndAlso Not Me.cbDateIsUnknown.Checked) Then
            Dim state As MotorMilestoneState = Motor.GetMMState(m, AnthroComputation.GetAgeInMonths(Me.dtpDateOfBirth.Value, Me.dtpDateOfVisit.Value.Value), Me._mmAssessedBoxes(m).Checked, Me._mmObservedBoxes(m).Checked, False)
            Me._mmNoteLabels(m).BackColor = Utils.GetMMColorFromState(state)
        Else
            Me._mmNoteLabels(m).BackColor = Utils.GetMMColorFromState(MotorMilestoneState.NotAssessed)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the address mode from the survey options, falling back to the application settings
    ''' when an option is -1. It then sets the state fields, shows the matching controls and loads
    ''' the lists they need.
    ''' </summary>
    Private Sub InitControlsForConfig()
        Dim addressRef As Integer = Program.AppSettings.AddressRefData
        If Me._currentSurvey.Options.AddressRefData <> -1 Then _
            addressRef = Me._currentSurvey.Options.AddressRefData
        Dim addressListFlags As Integer = Program.AppSettings.AddressLists
        If Me._currentSurvey.Options.AddressLists <> -1 Then _
            addressListFlags = Me._currentSurvey.Options.AddressLists

        If addressRef = Config.AddressReference.UseSALB Then
            ' In SALB mode, district, province and state are hidden. _countryState stays Nothing,
            ' so both plain country controls are hidden, and the country is picked from the SALB
            ' country combo together with the two boundary levels.
            Me._districtState = Nothing
            Me._provinceState = Nothing
            Me._stateState = Nothing

            Me._salbState = True
            ' This comparison is True inside this branch.
            Me._countryStateForSALB = (addressRef = Config.AddressReference.UseSALB)
        ElseIf addressRef = Config.AddressReference.UseLists Then
            ' Each flag is tested by masking. Example: flags holding only UseCountryList give a
            ' country list and text boxes for the other three fields.
            Me._districtState = ((addressListFlags And Config.AddressList.UseDistrictList) = Config.AddressList.UseDistrictList)
            Me._provinceState = ((addressListFlags And Config.AddressList.UseProvinceList) = Config.AddressList.UseProvinceList)
            Me._stateState = ((addressListFlags And Config.AddressList.UseStateList) = Config.AddressList.UseStateList)
            Me._countryState = ((addressListFlags And Config.AddressList.UseCountryList) = Config.AddressList.UseCountryList)

            Me._salbState = Nothing
        Else
            ' Without reference data, every address field is a text box.
            Me._districtState = False
            Me._provinceState = False
            Me._stateState = False
            Me._countryState = False
            Me._salbState = Nothing
        End If

        ' A state of Nothing hides both controls of its field. _countryStateForSALB stays Nothing
        ' outside SALB mode, so the plain country label shows there.
        Me.lblDistrict.Visible = Not Me._salbState.HasValue
        Me.lblProvince.Visible = Not Me._salbState.HasValue
        Me.lblState.Visible = Not Me._salbState.HasValue
        Me.txtDistrict.Visible = (Me._districtState.HasValue AndAlso Not Me._districtState.Value)
        Me.cmbDistrict.Visible = (Me._districtState.HasValue AndAlso Me._districtState.Value)
        Me.txtProvince.Visible = (Me._provinceState.HasValue AndAlso Not Me._provinceState.Value)
        Me.cmbProvince.Visible = (Me._provinceState.HasValue AndAlso Me._provinceState.Value)
        Me.txtState.Visible = (Me._stateState.HasValue AndAlso Not Me._stateState.Value)
        Me.cmbState.Visible = (Me._stateState.HasValue AndAlso Me._stateState.Value)

        Me.lblCountry.Visible = (Not Me._countryStateForSALB.HasValue) OrElse (Not Me._countryStateForSALB.Value)
        Me.txtCountry.Visible = (Me._countryState.HasValue AndAlso Not Me._countryState.Value)
        Me.cmbCountry.Visible = (Me._countryState.HasValue AndAlso Me._countryState.Value)

        Me.lblCountrySALB.Visible = Me._countryStateForSALB.HasValue AndAlso Me._countryStateForSALB.Value
        Me.cmbCountrySALB.Visible = Me._countryStateForSALB.HasValue AndAlso Me._countryStateForSALB.Value

        Me.lblSALBLevel1.Visible = Me._salbState.HasValue
        Me.lblSALBLevel2.Visible = Me._salbState.HasValue
        Me.cmbSALBLevel1.Visible = Me._salbState.HasValue
        Me.cmbSALBLevel2.Visible = Me._salbState.HasValue

        ' Lists are loaded only for fields shown as combos.
        If (Me._countryState.HasValue AndAlso Me._countryState.Value) Then
            Me.cmbCountry.DataSource = VelleRa.BLL.Reference.Country.GetCountries(True)
        End If
        If (Me._countryStateForSALB.HasValue AndAlso Me._countryStateForSALB.Value) Then
            Me.cmbCountrySALB.DataSource = VelleRa.BLL.Reference.Country.GetCountries(True)
        End If
        If (Me._stateState.HasValue AndAlso Me._stateState.Value) Then
            Me.cmbState.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.States, True)
        End If
        If (Me._provinceState.HasValue AndAlso Me._provinceState.Value) Then
            Me.cmbProvince.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.Provinces, True)
        End If
        If (Me._districtState.HasValue AndAlso Me._districtState.Value) Then
            Me.cmbDistrict.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.Districts, True)

        End If

    End Sub

    ''' <summary>
    ''' Loads level 1 boundaries for the selected SALB country, or empties and disables the combo
    ''' when no country is selected. It then refreshes level 2, so level 2 never lists the
    ''' boundaries of a previous level 1.
    ''' </summary>
    Private Sub RefreshSALBLevel1And2()
        If (Me.cmbCountrySALB.SelectedValue IsNot Nothing AndAlso Me.cmbCountrySALB.Text.Length > 0) Then
            Me.cmbSALBLevel1.DataSource = SALB.Level1.GetBoundaries(DirectCast(Me.cmbCountrySALB.SelectedValue, Integer), True)
            Me.cmbSALBLevel1.DisplayMember = "Name"
            Me.cmbSALBLevel1.ValueMember = "Level1ID"
            Me.cmbSALBLevel1.Enabled = True
        Else
            Me.cmbSALBLevel1.DataSource = Nothing
            Me.cmbSALBLevel1.Enabled = False
        End If
        RefreshSALBLevel2()
    End Sub

    ''' <summary>
    ''' Level 2 needs both the country value and the level 1 code. With no level 1 selected, it is
    ''' emptied and disabled.
    ''' </summary>
    Private Sub RefreshSALBLevel2()
        If (Me.cmbSALBLevel1.SelectedValue IsNot Nothing AndAlso Me.cmbSALBLevel1.Text.Length > 0) Then
            Me.cmbSALBLevel2.DataSource = SALB.Level2.GetBoundaries(DirectCast(Me.cmbCountrySALB.SelectedValue, Integer), DirectCast(Me.cmbSALBLevel1.SelectedValue, String), True)
            Me.cmbSALBLevel2.DisplayMember = "Name"
            Me.cmbSALBLevel2.ValueMember = "Level2ID"
            Me.cmbSALBLevel2.Enabled = True
        Else
            Me.cmbSALBLevel2.DataSource = Nothing
            Me.cmbSALBLevel2.Enabled = False
        End If
    End Sub

#End Region

End Class
End Namespace
