' Edits one Address object in a form whose fields change with the configured address reference
' mode. On load, InitControlsForConfig must run first: it sets the nullable state fields, decides
' which text boxes, combo boxes and SALB lists are shown, and binds the list data. The load
' handler then copies the address into whichever control is shown for each field. In SALB mode the
' country choice fills the level-1 list and the level-1 choice fills the level-2 list. Save writes
' the shown controls back into the same object and closes with OK only if ApplyDataChanges
' succeeds.
Imports VelleRa.PC.Resources
Imports VelleRa.BLL.Tools

Namespace Forms
Partial Public Class IAAddressDialog
    Inherits VelleRa.PC.Controls.FormX

#Region "Instance Fields"
    ''' <summary>
    ''' Each field state has three values: Nothing hides the field, False shows a free-text box and
    ''' True shows a combo box list; InitControlsForConfig assigns them before anything reads them.
    ''' </summary>
    Private _districtState As Boolean?
    Private _provinceState As Boolean?
    Private _stateState As Boolean?
    Private _countryState As Boolean?
    ''' <summary>
    ''' Only HasValue is read for this one: it switches the SALB labels and lists on, and the
    ''' district, province and state labels off.
    ''' </summary>
    Private _salbState As Boolean?
    ''' <summary>
    ''' The caller's object is edited in place, so the values written by btnSave_Click are visible
    ''' through that reference as well as through CurrentAddress.
    ''' </summary>
    Private _currentAddress As VelleRa.BLL.Core.Address
#End Region

#Region "Constructors"
    Public Sub New()
        ' Passing Nothing makes the other constructor create a blank Address to edit.
        Me.New(Nothing)
    End Sub

    Public Sub New(ByVal address As VelleRa.BLL.Core.Address)
        InitializeComponent()

        If address Is Nothing Then
            _currentAddress = New VelleRa.BLL.Core.Address()
        Else
            _currentAddress = address
        End If
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property CurrentAddress() As VelleRa.BLL.Core.Address
        Get
            Return _currentAddress
        End Get
    End Property
#End Region

#Region "Event Handling"
    ''' <summary>
    ''' The If chains below read the state fields, so InitControlsForConfig must come first; while
    ''' they are still Nothing, no district, province or state control would be filled.
    ''' </summary>
    Private Sub IAAddressDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' init address control according to config settings
        Me.InitControlsForConfig()

        ' copy current address data to input controls
        txtStreetInfo.Text = Utils.NullableStringToText(_currentAddress.StreetInfo)
        txtPlace.Text = Utils.NullableStringToText(_currentAddress.Place)
        txtZIP.Text = Utils.NullableStringToText(_currentAddress.ZIP)

        ' note: this is really ugly but actually there's no better way
        If _districtState.HasValue AndAlso _districtState.Value = False Then
            ' Example: in list mode with only UseDistrictList set, _districtState is True, so the
            ' district goes into cmbDistrict instead of txtDistrict.
            txtDistrict.Text = Utils.NullableStringToText(_currentAddress.District)
        ElseIf _districtState.HasValue AndAlso _districtState.Value = True Then
            cmbDistrict.Text = Utils.NullableStringToText(_currentAddress.District)
        End If
        If _provinceState.HasValue AndAlso _provinceState.Value = False Then
            txtProvince.Text = Utils.NullableStringToText(_currentAddress.Province)
        ElseIf _provinceState.HasValue AndAlso _provinceState.Value = True Then
            cmbProvince.Text = Utils.NullableStringToText(_currentAddress.Province)
        End If
        If _stateState.HasValue AndAlso _stateState.Value = False Then
            txtState.Text = Utils.NullableStringToText(_currentAddress.AddressState)
        ElseIf _stateState.HasValue AndAlso _stateState.Value = True Then
            cmbState.Text = Utils.NullableStringToText(_currentAddress.AddressState)
        End If
        If _countryState.HasValue AndAlso _countryState.Value = False Then
            txtCountry.Text = Utils.NullableStringToText(_currentAddress.Country)
        Else
            ' This Else branch also covers a country state with no value, but
            ' InitControlsForConfig assigns True or False to it in every mode.
            cmbCountry.Text = Utils.NullableStringToText(_currentAddress.Country)

            If Program.AppSettings.AddressRefData = VelleRa.BLL.Config.AddressReference.UseSALB Then
                ' The level-1 list must be bound before its SelectedValue is set, and level 2 is
                ' queried with level 1's selected value, so this order of binding then selecting
                ' has to hold.
                Me.RefreshSALBLevel1And2()

                If _currentAddress.SALBLevel1 IsNot Nothing Then
                    cmbSALBLevel1.SelectedValue = _currentAddress.SALBLevel1

                    ' This explicit refresh binds level 2 for the restored level-1 value without
                    ' relying on the selection-change event.
                    Me.RefreshSALBLevel2()

                    If _currentAddress.SALBLevel2 IsNot Nothing Then
                        cmbSALBLevel2.SelectedValue = _currentAddress.SALBLevel2
                    End If
                End If
            End If
        End If

        txtPhoneNumber.Text = Utils.NullableStringToText(_currentAddress.PhoneNumber)
        txtEmail.Text = Utils.NullableStringToText(_currentAddress.Email)
    End Sub

    Private Sub cmbCountry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Program.AppSettings.AddressRefData = VelleRa.BLL.Config.AddressReference.UseSALB Then
            ' A new country rebinds both SALB lists, so earlier level-1 and level-2 selections are
            ' dropped.
            Me.RefreshSALBLevel1And2()
        End If
    End Sub

    Private Sub cmbSALBLevel1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RefreshSALBLevel2()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With _currentAddress
            ' Each field is trimmed and a blank result is stored as Nothing, e.g. " 8001 " becomes
            ' "8001" and "   " becomes Nothing.
            .StreetInfo = If(txtStreetInfo.Text.Trim.Length = 0, Nothing, txtStreetInfo.Text.Trim)
            .Place = If(txtPlace.Text.Trim.Length = 0, Nothing, txtPlace.Text.Trim)
            .ZIP = If(txtZIP.Text.Trim.Length = 0, Nothing, txtZIP.Text.Trim)

            ' Visibility, set by InitControlsForConfig, picks the source control; when neither is
            ' shown, as in SALB mode, District keeps its old value.
            If txtDistrict.Visible Then
                .District = If(txtDistrict.Text.Trim.Length = 0, Nothing, txtDistrict.Text.Trim)
            ElseIf cmbDistrict.Visible Then
                .District = If(cmbDistrict.Text.Trim.Length = 0, Nothing, cmbDistrict.Text.Trim)
            End If
            If txtProvince.Visible Then
                .Province = If(txtProvince.Text.Trim.Length = 0, Nothing, txtProvince.Text.Trim)
            ElseIf cmbProvince.Visible Then
                .Province = If(cmbProvince.Text.Trim.Length = 0, Nothing, cmbProvince.Text.Trim)
            End If
            If txtState.Visible Then
                .AddressState = If(txtState.Text.Trim.Length = 0, Nothing, txtState.Text.Trim)
            ElseIf cmbState.Visible Then
                .AddressState = If(cmbState.Text.Trim.Length = 0, Nothing, cmbState.Text.Trim)
            End If
            If txtCountry.Visible Then
                .Country = If(txtCountry.Text.Trim.Length = 0, Nothing, txtCountry.Text.Trim)
            Else
                .Country = If(cmbCountry.Text.Trim.Length = 0, Nothing, cmbCountry.Text.Trim)


                If Program.AppSettings.AddressRefData = VelleRa.BLL.Config.AddressReference.UseSALB Then
                    ' When a SALB list is disabled and unbound, no value is selected, so the
                    ' matching property is stored as Nothing.
                    .SALBLevel1 = DirectCast(cmbSALBLevel1.SelectedValue, String)
                    .SALBLevel2 = DirectCast(cmbSALBLevel2.SelectedValue, String)
                End If
            End If

            .PhoneNumber = If(txtPhoneNumber.Text.Trim.Length = 0, Nothing, txtPhoneNumber.Text.Trim)
            .Email = If(txtEmail.Text.Trim.Length = 0, Nothing, txtEmail.Text.Trim)

            Try
                ' The properties above are already assigned before this call, so if it throws they
                ' stay changed on the object even though the save is reported as failed.
                .ApplyDataChanges()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)

                XMLLog.Log(DateTime.Now, XMLLog.LogLevel.Error, String.Format("{0}" & vbCrLf & vbCrLf & "Stack trace: {1}", ex.Message, ex.StackTrace))

                ' DialogResult None keeps the dialog open, so the user can correct the input and
                ' save again.
                Me.DialogResult = DialogResult.None
                Return
            End Try
        End With

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cancel writes nothing, but it also does not undo values that a failed save already put
        ' on the address.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "Private Methods"
    ' disables specific fields according to config settings
    Private Sub InitControlsForConfig()
        ' init the _fooState variables according to the configuration
        If Program.AppSettings.AddressRefData = VelleRa.BLL.Config.AddressReference.UseSALB Then
            ' SALB mode hides district, province and state completely, always shows countries as a
            ' list, and shows the two SALB levels.
            _districtState = Nothing
            _provinceState = Nothing
            _stateState = Nothing
            _countryState = True
            _salbState = True
        ElseIf Program.AppSettings.AddressRefData = VelleRa.BLL.Config.AddressReference.UseLists Then
            ' Each field is tested against its own flag bit, e.g. AddressLists = UseDistrictList
            ' Or UseCountryList gives combo boxes for district and country and text boxes for
            ' province and state.
            _districtState = (Program.AppSettings.AddressLists And VelleRa.BLL.Config.AddressList.UseDistrictList) = VelleRa.BLL.Config.AddressList.UseDistrictList
            _provinceState = (Program.AppSettings.AddressLists And VelleRa.BLL.Config.AddressList.UseProvinceList) = VelleRa.BLL.Config.AddressList.UseProvinceList
            _stateState = (Program.AppSettings.AddressLists And VelleRa.BLL.Config.AddressList.UseStateList) = VelleRa.BLL.Config.AddressList.UseStateList
            _countryState = (Program.AppSettings.AddressLists And VelleRa.BLL.Config.AddressList.UseCountryList) = VelleRa.BLL.Config.AddressList.UseCountryList
            _salbState = Nothing
        Else
            ' Any other reference mode uses plain text boxes for all four fields and hides the
            ' SALB controls.
            _districtState = False
            _provinceState = False
            _stateState = False
            _countryState = False
            _salbState = Nothing
        End If

        ' always hide lblDistrict, lblProvince and lblState if SALB used (lbl* refers to
        ' input fields in the "Local" section of the addressdialog)
        lblDistrict.Visible = Not _salbState.HasValue
        ' These labels depend only on SALB mode, so they stay visible in both list mode and
        ' free-text mode.
        lblProvince.Visible = Not _salbState.HasValue
        lblState.Visible = Not _salbState.HasValue

        ' either display text boxes or combo boxes (or none at all in case SALB is used)
        txtDistrict.Visible = _districtState.HasValue AndAlso _districtState.Value = False
        ' For each field at most one of the pair is visible: the text box for False, the combo box
        ' for True, and neither for Nothing.
        cmbDistrict.Visible = _districtState.HasValue AndAlso _districtState.Value = True
        txtProvince.Visible = _provinceState.HasValue AndAlso _provinceState.Value = False
        cmbProvince.Visible = _provinceState.HasValue AndAlso _provinceState.Value = True
        txtState.Visible = _stateState.HasValue AndAlso _stateState.Value = False
        cmbState.Visible = _stateState.HasValue AndAlso _stateState.Value = True
        txtCountry.Visible = _countryState.HasValue AndAlso _countryState.Value = False
        cmbCountry.Visible = _countryState.HasValue AndAlso _countryState.Value = True

        ' finally hide/show the SALB controls
        lblSALBLevel1.Visible = _salbState.HasValue
        lblSALBLevel2.Visible = _salbState.HasValue
        cmbSALBLevel1.Visible = _salbState.HasValue
        cmbSALBLevel2.Visible = _salbState.HasValue

        ' copy country/state/province/district data from db to combo boxes (if needed)
        If _countryState.HasValue AndAlso _countryState.Value = True Then
            ' Lists are bound only for the fields shown as combo boxes, so hidden or free-text
            ' fields cause no reference data query.
            cmbCountry.DataSource = VelleRa.BLL.Reference.Country.GetCountries(True)
        End If
        If _stateState.HasValue AndAlso _stateState.Value = True Then
            cmbState.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.States, True)
        End If
        If _provinceState.HasValue AndAlso _provinceState.Value = True Then
            cmbProvince.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.Provinces, True)
        End If
        If _districtState.HasValue AndAlso _districtState.Value = True Then
            cmbDistrict.DataSource = VelleRa.BLL.Reference.GeographicalData.GetAll(BLL.Reference.GeographicalData.DataType.Districts, True)
        End If
    End Sub

    Private Sub RefreshSALBLevel1And2()
        ' Level 1 is bound only when a country is selected and the country box has text; otherwise
        ' it is unbound and disabled.
        If cmbCountry.SelectedValue IsNot Nothing AndAlso cmbCountry.Text.Length > 0 Then
            cmbSALBLevel1.DataSource = VelleRa.BLL.Reference.SALB.Level1.GetBoundaries(DirectCast(cmbCountry.SelectedValue, Integer), True)
            cmbSALBLevel1.DisplayMember = "Name"
            cmbSALBLevel1.ValueMember = "Level1ID"
            cmbSALBLevel1.Enabled = True
        Else
            cmbSALBLevel1.DataSource = Nothing
            cmbSALBLevel1.Enabled = False
        End If

        ' Level 2 is always refreshed here, so it follows whatever level 1 now holds, including
        ' being cleared with it.
        Me.RefreshSALBLevel2()
    End Sub

    Private Sub RefreshSALBLevel2()
        If cmbSALBLevel1.SelectedValue IsNot Nothing AndAlso cmbSALBLevel1.Text.Length > 0 Then
            ' Level-2 boundaries are looked up by the selected country ID and the level-1 ID
            ' together.
            cmbSALBLevel2.DataSource = VelleRa.BLL.Reference.SALB.Level2.GetBoundaries(DirectCast(cmbCountry.SelectedValue, Integer), DirectCast(cmbSALBLevel1.SelectedValue, String), True)
            cmbSALBLevel2.DisplayMember = "Name"
            cmbSALBLevel2.ValueMember = "Level2ID"
            cmbSALBLevel2.Enabled = True
        Else
            ' With no level-1 choice, such as after the country is cleared, level 2 is unbound and
            ' disabled as well.
            cmbSALBLevel2.DataSource = Nothing
            cmbSALBLevel2.Enabled = False
        End If
    End Sub
#End Region
End Class
End Namespace
