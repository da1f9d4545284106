' Edits a SurveyOptions instance in place through a modal dialog. It covers z-score bounds for
' eight indicators, up to seven age-group limits held in twelve spin boxes, auto-ID switches, the
' address reference mode and the address list flags. The constructor loads address settings
' (application settings first, then survey values that are not -1), and Load calls Init to fill
' the other controls. _suspendEvents is set around programmatic value changes so the correcting
' handlers UpdateUpperLimitNUD and CheckZRanges ignore them. btnOk_Click validates the age boxes
' with CheckGroups, turns them into a list and writes bounds and address choices back before
' closing with OK.
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Resources
Imports VelleRa.BLL
Imports VelleRa.BLL.Config
Imports VelleRa.BLL.Core

Namespace Forms
	Partial Public Class NSOptionsDialog

#Region " Fields "

		''' <summary>
		''' The options being edited; Options returns this same object, which handlers and
		''' btnOk_Click change in place.
		''' </summary>
		Private _options As SurveyOptions
		''' <summary>
		''' Set while code assigns control values, so the guarded handlers return at once instead of
		''' correcting values or resetting bounds.
		''' </summary>
		Private _suspendEvents As Boolean
		''' <summary>
		''' The twelve age boxes in screen order; handlers find a box by its position here, so this
		''' order must match the index and gap logic in UpdateUpperLimitNUD, CheckGroups, Init and
		''' btnOk_Click.
		''' </summary>
		Private _ageControls() As NumericUpDownX

#End Region

#Region " Constructor "

		Public Sub New(options As SurveyOptions)
			' This call is required by the Windows Form Designer.
			InitializeComponent()
			_ageControls = New NumericUpDownX() {nudAgeGroup0, nudAgeGroup01, nudAgeGroup1, nudAgeGroup12, nudAgeGroup2, _
												 nudAgeGroup23, nudAgeGroup3, nudAgeGroup34, nudAgeGroup4, nudAgeGroup45, _
												 nudAgeGroup5, nudAgeGroup6}
			_options = options

			' Add any initialization after the InitializeComponent() call.
			lblW4H.Text = Texts._Label_W4LH
			lblW4A.Text = Texts._Label_W4A
			lblH4A.Text = Texts._Label_LH4A
			lblBMI4A.Text = Texts._Label_BMI4A
			lblHC4A.Text = Texts._Label_HC4A
			lblMUAC4A.Text = Texts._Label_MUAC4A
			lblTSF4A.Text = Texts._Label_TSF4A
			lblSSF4A.Text = Texts._Label_SSF4A

			' Every age box accepts 0 to 60 and starts empty; Init fills them later from the
			' options.
			nudAgeGroup0.Minimum = 0 : nudAgeGroup0.Maximum = 60 : nudAgeGroup0.Value = Nothing
			nudAgeGroup01.Minimum = 0 : nudAgeGroup01.Maximum = 60 : nudAgeGroup01.Value = Nothing
			nudAgeGroup1.Minimum = 0 : nudAgeGroup1.Maximum = 60 : nudAgeGroup1.Value = Nothing
			nudAgeGroup12.Minimum = 0 : nudAgeGroup12.Maximum = 60 : nudAgeGroup12.Value = Nothing
			nudAgeGroup2.Minimum = 0 : nudAgeGroup2.Maximum = 60 : nudAgeGroup2.Value = Nothing
			nudAgeGroup23.Minimum = 0 : nudAgeGroup23.Maximum = 60 : nudAgeGroup23.Value = Nothing
			nudAgeGroup3.Minimum = 0 : nudAgeGroup3.Maximum = 60 : nudAgeGroup3.Value = Nothing
			nudAgeGroup34.Minimum = 0 : nudAgeGroup34.Maximum = 60 : nudAgeGroup34.Value = Nothing
			nudAgeGroup4.Minimum = 0 : nudAgeGroup4.Maximum = 60 : nudAgeGroup4.Value = Nothing
			nudAgeGroup45.Minimum = 0 : nudAgeGroup45.Maximum = 60 : nudAgeGroup45.Value = Nothing
			nudAgeGroup5.Minimum = 0 : nudAgeGroup5.Maximum = 60 : nudAgeGroup5.Value = Nothing
			nudAgeGroup6.Minimum = 0 : nudAgeGroup6.Maximum = 60 : nudAgeGroup6.Value = Nothing

			' Address mode and list flags come first from the application settings; the blocks
			' below override them from the survey when its values are not -1.
			Select Case CType(Program.AppSettings.AddressRefData, AddressReference)
				Case AddressReference.DoNotUse : rbRefDoNotUse.Checked = True
				Case AddressReference.UseSALB : rbRefUseSALB.Checked = True
				Case AddressReference.UseLists : rbRefUseLists.Checked = True
			End Select
			' Each list checkbox shows one bit of the AddressLists flag value, tested by masking
			' with And and comparing to that flag.
			cbRefCountryList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseCountryList) = AddressList.UseCountryList)
			cbRefStateList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseStateList) = AddressList.UseStateList)
			cbRefProvinceList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseProvinceList) = AddressList.UseProvinceList)
			cbRefDistrictList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseDistrictList) = AddressList.UseDistrictList)

			' The list checkboxes are usable only in UseLists mode; rbRefData_CheckedChanged keeps
			' this in step afterwards.
			cbRefDistrictList.Enabled = rbRefUseLists.Checked
			cbRefProvinceList.Enabled = rbRefUseLists.Checked
			cbRefStateList.Enabled = rbRefUseLists.Checked
			cbRefCountryList.Enabled = rbRefUseLists.Checked

			' -1 means the survey has no address setting of its own, so the application setting
			' shown above stays.
			If _options.AddressRefData <> -1 Then
				Select Case CType(_options.AddressRefData, AddressReference)
					Case AddressReference.DoNotUse : rbRefDoNotUse.Checked = True
					Case AddressReference.UseSALB : rbRefUseSALB.Checked = True
					Case AddressReference.UseLists : rbRefUseLists.Checked = True
				End Select
			End If
			If _options.AddressLists <> -1 Then
				cbRefCountryList.Checked = ((_options.AddressLists And AddressList.UseCountryList) = AddressList.UseCountryList)
				cbRefStateList.Checked = ((_options.AddressLists And AddressList.UseStateList) = AddressList.UseStateList)
				cbRefProvinceList.Checked = ((_options.AddressLists And AddressList.UseProvinceList) = AddressList.UseProvinceList)
				cbRefDistrictList.Checked = ((_options.AddressLists And AddressList.UseDistrictList) = AddressList.UseDistrictList)

				cbRefDistrictList.Enabled = rbRefUseLists.Checked
				cbRefProvinceList.Enabled = rbRefUseLists.Checked
				cbRefStateList.Enabled = rbRefUseLists.Checked
				cbRefCountryList.Enabled = rbRefUseLists.Checked
			End If
		End Sub

#End Region

#Region " Properties "

		''' <summary>
		''' Returns the instance passed to the constructor, carrying whatever the dialog has written
		''' into it.
		''' </summary>
		Public ReadOnly Property Options() As SurveyOptions
			Get
				Return _options
			End Get
		End Property

#End Region

#Region " Event Handlers "

		''' <summary>
		''' Fills controls from the current options and the current shared standard; address
		''' controls keep what the constructor set.
		''' </summary>
		Private Sub NSOptionsDialog_Load(ByVal sender As Object, ByVal e As EventArgs)
			Init(False)
		End Sub

		''' <summary>
		''' Only the enabled state follows the mode; the checked state of the list boxes is kept
		''' either way.
		''' </summary>
		Private Sub rbRefData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			cbRefDistrictList.Enabled = rbRefUseLists.Checked
			cbRefProvinceList.Enabled = rbRefUseLists.Checked
			cbRefStateList.Enabled = rbRefUseLists.Checked
			cbRefCountryList.Enabled = rbRefUseLists.Checked
		End Sub

#Region " Group Anthro Selection "

		''' <summary>
		''' The choice goes at once to the shared AnthroComputation setting, and ResetStandards
		''' reloads the z-score bounds; the guard stops Init's programmatic checks from doing this.
		''' </summary>
		Private Sub rbAnthroMELVADEX_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			If _suspendEvents Then Return
			If rbAnthroMELVADEX.Checked Then
				AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX
				ResetStandards()
			End If
		End Sub
		''' <summary>
		''' Only the newly checked button passes the Checked test, so one switch runs ResetStandards
		''' once.
		''' </summary>
		Private Sub rbAnthroNCHS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			If _suspendEvents Then Return
			If rbAnthroNCHS.Checked Then
				AnthroComputation.NSCurrentStandards = AnthroMode.NCHS
				ResetStandards()
			End If
		End Sub

#End Region

#Region " Group Auto ID "

		''' <summary>
		''' Auto-ID choices are written to _options as soon as they change, not on OK.
		''' </summary>
		Private Sub cbCluster_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			_options.UseAutoIDCluster = cbCluster.Checked
		End Sub
		Private Sub cbTeam_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			_options.UseAutoIDTeam = cbTeam.Checked
		End Sub
		Private Sub cbID_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			_options.UseAutoIDRecord = cbID.Checked
		End Sub
		Private Sub cbHousehold_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
			_options.UseAutoIDHousehold = cbHousehold.Checked
		End Sub

#End Region

#Region " Groups Age Distribution "

		''' <summary>
		''' Every age box change goes through UpdateUpperLimitNUD, which returns at once while the
		''' guard is set.
		''' </summary>
		Private Sub nudAgeGroup_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			UpdateUpperLimitNUD(DirectCast(sender, NumericUpDownX))
		End Sub
		Private Sub nudAge_GroupLeave(ByVal sender As Object, ByVal e As EventArgs)
			LeaveNUD(DirectCast(sender, NumericUpDownX))
		End Sub
		''' <summary>
		''' Both age checks run before anything is written, and a failing check leaves the dialog
		''' open.
		''' </summary>
		Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs)
			If Not CheckGroups() Then
				Utils.ShowErrorBox(Texts.NSOptionDialog_InconsistentAgeGroups)
				Return
			End If
			' Collects the integer part of each filled even box, then, at the first empty even
			' box, the box just before it as the closing limit. Example: boxes 0=6, 2=18, 4=30,
			' 5=42 with 6-11 empty give {6, 18, 30, 42}.
			Dim groups As New List(Of Integer)()
			Dim encounteredNull As Boolean = False
			For i As Integer = 0 To _ageControls.Length - 1 Step 2
				Dim ctrl As NumericUpDownX = _ageControls(i)
				If ctrl.Value IsNot Nothing Then
					' Fix drops the fraction, so a value such as 6.1 set by Init is stored as 6.
					groups.Add(CInt(Fix(ctrl.Value.Value)))
				ElseIf (Not encounteredNull) AndAlso i > 0 Then
					groups.Add(CInt(Fix(_ageControls(i - 1).Value.Value)))
					encounteredNull = True
				End If
			Next
			' When all six even boxes are filled, index 11 supplies a seventh, closing value.
			If (Not encounteredNull) AndAlso _ageControls(_ageControls.Length - 1).Value IsNot Nothing Then _
				groups.Add(CInt(Fix(_ageControls(_ageControls.Length - 1).Value.Value)))
			' Example: only boxes 0 and 1 filled give {box0, box1}, two entries, which is
			' rejected.
			If groups.Count < 3 Then
				Utils.ShowErrorBox(Texts.NSOptionDialog_MissigAgeGroup)
				Return
			End If
			_options.AgeGroups = groups.ToArray()
			' Both arrays use the order W4H, W4A, H4A, BMI4A, HC4A, MUAC4A, TSF4A, SSF4A, the same
			' indices 0-7 that Init and ResetStandards read.
			_options.MinZScoreBounds = New Decimal() {CDec(nudW4HMin.Value), CDec(nudW4AMin.Value), CDec(nudH4AMin.Value), CDec(nudBMI4AMin.Value), CDec(nudHC4AMin.Value), CDec(nudMUAC4AMin.Value), CDec(nudTSF4AMin.Value), CDec(nudSSF4AMin.Value)}
			_options.MaxZScoreBounds = New Decimal() {CDec(nudW4HMax.Value), CDec(nudW4AMax.Value), CDec(nudH4AMax.Value), CDec(nudBMI4AMax.Value), CDec(nudHC4AMax.Value), CDec(nudMUAC4AMax.Value), CDec(nudTSF4AMax.Value), CDec(nudSSF4AMax.Value)}
			If rbRefDoNotUse.Checked Then
				_options.AddressRefData = CInt(AddressReference.DoNotUse)
			ElseIf rbRefUseSALB.Checked Then
				_options.AddressRefData = CInt(AddressReference.UseSALB)
			Else
				_options.AddressRefData = CInt(AddressReference.UseLists)
			End If
			' The flags are rebuilt only in UseLists mode, starting from the country bit or 0 and
			' OR-ing in the others; in other modes the earlier AddressLists value stays. Example:
			' country and district checked give UseCountryList Or UseDistrictList.
			If _options.AddressRefData = CInt(AddressReference.UseLists) Then
				_options.AddressLists = (If(cbRefCountryList.Checked, AddressList.UseCountryList, 0))
				If cbRefStateList.Checked Then _options.AddressLists = _options.AddressLists Or AddressList.UseStateList
				If cbRefProvinceList.Checked Then _options.AddressLists = _options.AddressLists Or AddressList.UseProvinceList
				If cbRefDistrictList.Checked Then _options.AddressLists = _options.AddressLists Or AddressList.UseDistrictList
			End If
			Me.DialogResult = DialogResult.OK
			Me.Close()
		End Sub

		''' <summary>
		''' Init(True) then restores option defaults, checks MELVADEX under the guard and reloads
		''' address settings from the application settings.
		''' </summary>
		Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)
			AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX
			Init(True)
		End Sub

#End Region

#Region " Group Z-score Ranges "

		''' <summary>
		''' Each Min/Max handler passes the pair plus the changed box, so CheckZRanges can tell
		''' which side moved by comparing it with max.
		''' </summary>
		Private Sub nudW4HMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudW4HMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudW4HMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudW4HMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudW4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudW4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudW4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudW4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudH4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudH4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudH4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudH4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudBMI4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudBMI4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudBMI4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudBMI4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudHC4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudHC4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudHC4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudHC4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudMUAC4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudMUAC4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudMUAC4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudMUAC4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudTSF4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudTSF4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudTSF4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudTSF4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

		Private Sub nudSSF4AMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			Dim nudMax As NumericUpDown = nudSSF4AMax
			CheckZRanges(nud, nudMax, nud)
		End Sub
		Private Sub nudSSF4AMax_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim nudMin As NumericUpDown = nudSSF4AMin
			Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
			CheckZRanges(nudMin, nud, nud)
		End Sub

#End Region

#End Region

#Region " Methods "

		''' <summary>
		''' With withDefaultValues, ResetToDefault runs first, MELVADEX is checked whatever the
		''' current standard is, and address settings are reloaded.
		''' </summary>
		Private Sub Init(withDefaultValues As Boolean)
			' The guard keeps the radio buttons from calling ResetStandards and keeps CheckZRanges
			' from clamping a bound against its partner's old value while pairs are loaded one
			' side at a time.
			_suspendEvents = True

			rbAnthroMELVADEX.Checked = (withDefaultValues OrElse AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX)
			rbAnthroNCHS.Checked = (Not withDefaultValues AndAlso AnthroComputation.NSCurrentStandards = AnthroMode.NCHS)

			If withDefaultValues Then _options.ResetToDefault()
			nudW4HMin.Value = _options.MinZScoreBounds(0) : nudW4HMax.Value = _options.MaxZScoreBounds(0)
			nudW4AMin.Value = _options.MinZScoreBounds(1) : nudW4AMax.Value = _options.MaxZScoreBounds(1)
			nudH4AMin.Value = _options.MinZScoreBounds(2) : nudH4AMax.Value = _options.MaxZScoreBounds(2)
			nudBMI4AMin.Value = _options.MinZScoreBounds(3) : nudBMI4AMax.Value = _options.MaxZScoreBounds(3)
			nudHC4AMin.Value = _options.MinZScoreBounds(4) : nudHC4AMax.Value = _options.MaxZScoreBounds(4)
			nudMUAC4AMin.Value = _options.MinZScoreBounds(5) : nudMUAC4AMax.Value = _options.MaxZScoreBounds(5)
			nudTSF4AMin.Value = _options.MinZScoreBounds(6) : nudTSF4AMax.Value = _options.MaxZScoreBounds(6)
			nudSSF4AMin.Value = _options.MinZScoreBounds(7) : nudSSF4AMax.Value = _options.MaxZScoreBounds(7)
			For Each ageCtrl As NumericUpDownX In _ageControls
				ageCtrl.Value = Nothing
			Next

			' Events are back on for the refill, so each assigned age box runs UpdateUpperLimitNUD
			' and adjusts its neighbors.
			_suspendEvents = False

			' Entries go to even boxes with 0.1 added, except that the last entry goes to the odd
			' box 2i-1 that closes the previous pair. Example: {6, 18, 30, 42} puts 6.1, 18.1,
			' 30.1 in boxes 0, 2, 4 and 42 in box 5, which btnOk_Click turns back into {6, 18, 30,
			' 42}.
			Dim len As Integer = Math.Min(_options.AgeGroups.Length, 6)
			For i As Integer = 0 To len - 1
				If i = _options.AgeGroups.Length - 1 Then
					_ageControls(2 * i - 1).Value = _options.AgeGroups(i)
				Else
					_ageControls(2 * i).Value = _options.AgeGroups(i) + 0.1D
				End If
			Next
			' A seventh entry has no even box left and goes to index 11 with the guard set, so it
			' does not shift its neighbor.
			If _options.AgeGroups.Length = 7 Then
				_suspendEvents = True : nudAgeGroup6.Value = _options.AgeGroups(6) : _suspendEvents = False
			End If

			cbCluster.Checked = _options.UseAutoIDCluster
			cbHousehold.Checked = _options.UseAutoIDHousehold
			cbTeam.Checked = _options.UseAutoIDTeam
			cbID.Checked = _options.UseAutoIDRecord

			' On Load the constructor has already set address controls, survey overrides included,
			' so they are reloaded only on reset.
			If withDefaultValues Then
				Select Case CType(Program.AppSettings.AddressRefData, AddressReference)
					Case AddressReference.DoNotUse : rbRefDoNotUse.Checked = True
					Case AddressReference.UseSALB : rbRefUseSALB.Checked = True
					Case AddressReference.UseLists : rbRefUseLists.Checked = True
				End Select
				cbRefCountryList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseCountryList) = AddressList.UseCountryList)
				cbRefStateList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseStateList) = AddressList.UseStateList)
				cbRefProvinceList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseProvinceList) = AddressList.UseProvinceList)
				cbRefDistrictList.Checked = ((Program.AppSettings.AddressLists And AddressList.UseDistrictList) = AddressList.UseDistrictList)

				cbRefDistrictList.Enabled = rbRefUseLists.Checked
				cbRefProvinceList.Enabled = rbRefUseLists.Checked
				cbRefStateList.Enabled = rbRefUseLists.Checked
				cbRefCountryList.Enabled = rbRefUseLists.Checked
			End If
		End Sub

#Region " Group Age Distribution Methods "

		''' <summary>
		''' Keeps a box at least 1 above the box two positions back and at least 1 below the box two
		''' ahead; index 11 pairs with index 10 instead. Arithmetic with an empty box gives Nothing,
		''' so those comparisons are skipped.
		''' </summary>
		Private Sub UpdateUpperLimitNUD(ByVal controlChanged As NumericUpDownX)
			If _suspendEvents Then Return
			Dim ctrlIndex As Integer = Array.IndexOf(_ageControls, controlChanged)
			If ctrlIndex > 0 Then
				Dim gapSize As Integer = If(ctrlIndex = 11, 1, 2)
				' Example: box 2 holds 18 and box 4 is set to 17; diff is -1, so box 4 becomes 19
				' under the guard, then box 3 becomes 18.
				Dim diff As Decimal? = _ageControls(ctrlIndex).Value - _ageControls(ctrlIndex - gapSize).Value
				If diff < 1 AndAlso diff IsNot Nothing Then
					_suspendEvents = True
					_ageControls(ctrlIndex).Value = _ageControls(ctrlIndex - gapSize).Value + 1
					_suspendEvents = False
				End If
				' This assignment is not guarded, so any ValueChanged handler on the earlier box
				' runs in turn.
				If controlChanged.Value IsNot Nothing Then _ageControls(ctrlIndex - 1).Value = _ageControls(ctrlIndex).Value - 1
			End If
			If ctrlIndex < _ageControls.Length - 1 Then
				Dim gapSize As Integer = If(ctrlIndex = 10, 1, 2)
				' Here this box moves, not the later one: box 6 at 25 with box 4 at 30 lowers box
				' 4 to 24.
				Dim diff As Decimal? = _ageControls(ctrlIndex + gapSize).Value - _ageControls(ctrlIndex).Value
				If diff < 1 AndAlso diff IsNot Nothing Then
					_suspendEvents = True
					_ageControls(ctrlIndex).Value = _ageControls(ctrlIndex + gapSize).Value - 1
					_suspendEvents = False
				End If
			End If
		End Sub
		''' <summary>
		''' Emptying a box clears it and every later box under the guard, so filled pairs stay
		''' contiguous from the start, as CheckGroups requires.
		''' </summary>
		Private Sub LeaveNUD(ByVal ctrl As NumericUpDownX)
			If ctrl.Value Is Nothing Then
				Dim ctrlIndex As Integer = Array.IndexOf(_ageControls, ctrl)
				While ctrlIndex < _ageControls.Length
					_suspendEvents = True
					_ageControls(ctrlIndex).Value = Nothing
					_suspendEvents = False
					ctrlIndex += 1
				End While
			End If
		End Sub


		''' <summary>
		''' Pairs (0,1) to (10,11) must each be fully filled or fully empty, with no filled pair
		''' after an empty one; all empty passes here and fails the count check in btnOk_Click.
		''' </summary>
		Private Function CheckGroups() As Boolean
			Dim encounteredNull As Boolean = False
			For i As Integer = 0 To _ageControls.Length - 1 Step 2
				Dim y0, y1 As Integer?
				' Empty boxes stay Nothing through the CType; only presence is tested afterwards.
				y0 = CType(_ageControls(i).Value, Integer?)
				y1 = CType(_ageControls(i + 1).Value, Integer?)
				If y0 Is Nothing AndAlso y1 Is Nothing Then
					encounteredNull = True
				ElseIf y0 Is Nothing OrElse y1 Is Nothing Then
					Return False
				ElseIf encounteredNull Then
					Return False
				End If
			Next
			Return True
		End Function

#End Region

#Region " Group Z-Score Range Methods "

		''' <summary>
		''' Keeps min &lt;= max by moving the box that changed: a max set below min is raised to
		''' min, a min set above max is lowered to max. Example: min -3, max 2, min set to 5 gives
		''' min 2. The guard stops the correction from re-entering.
		''' </summary>
		Private Sub CheckZRanges(ByVal min As NumericUpDown, ByVal max As NumericUpDown, ByVal sender As NumericUpDown)
			If _suspendEvents Then Return
			If sender Is max Then
				If max.Value < min.Value Then _suspendEvents = True : max.Value = min.Value : _suspendEvents = False
			Else
				If min.Value > max.Value Then _suspendEvents = True : min.Value = max.Value : _suspendEvents = False
			End If
		End Sub
		''' <summary>
		''' Reloads all sixteen boxes under the guard so CheckZRanges cannot clamp a new min against
		''' an old max midway.
		''' </summary>
		Private Sub ResetStandards()
			_options.ResetZBoundsToDefault()
			_suspendEvents = True
			nudW4HMin.Value = _options.MinZScoreBounds(0) : nudW4HMax.Value = _options.MaxZScoreBounds(0)
			nudW4AMin.Value = _options.MinZScoreBounds(1) : nudW4AMax.Value = _options.MaxZScoreBounds(1)
			nudH4AMin.Value = _options.MinZScoreBounds(2) : nudH4AMax.Value = _options.MaxZScoreBounds(2)
			nudBMI4AMin.Value = _options.MinZScoreBounds(3) : nudBMI4AMax.Value = _options.MaxZScoreBounds(3)
			nudHC4AMin.Value = _options.MinZScoreBounds(4) : nudHC4AMax.Value = _options.MaxZScoreBounds(4)
			nudMUAC4AMin.Value = _options.MinZScoreBounds(5) : nudMUAC4AMax.Value = _options.MaxZScoreBounds(5)
			nudTSF4AMin.Value = _options.MinZScoreBounds(6) : nudTSF4AMax.Value = _options.MaxZScoreBounds(6)
			nudSSF4AMin.Value = _options.MinZScoreBounds(7) : nudSSF4AMax.Value = _options.MaxZScoreBounds(7)
			_suspendEvents = False
		End Sub

#End Region

#End Region

	End Class
End Namespace
