' A settings dialog: the constructor copies the saved application settings into its controls, the
' Clear and Load buttons replace stored reference data for countries, SALB boundaries, states,
' provinces and districts, and Save writes the control states back. The field _countries feeds the
' country combo and is also handed to the SALB import. The selected country and level-1 boundary
' cascade through RefreshSALBLevel1And2 and RefreshSALBLevel2 to rebind the boundary combos.
' Reference data changes are applied at once through the BLL calls, but Program.AppSettings is
' only assigned and saved in btnSave_Click.
Imports System.Globalization
Imports VelleRa.BLL
Imports VelleRa.BLL.Config
Imports VelleRa.BLL.Reference

Namespace Forms
Public Class SettingsDialog
#Region "Declarations"
    ''' <summary>
    ''' Country list from Country.GetCountries(False), fetched again after every clear or import of
    ''' countries. It is the country combo's data source and the list passed to
    ''' SALB.LoadSALBFromFile, so a SALB import uses the countries as of the dialog's last country
    ''' load or clear.
    ''' </summary>
    Private _countries As List(Of Country)
#End Region

#Region "Constructors & Destructors"
    Public Sub New()
        InitializeComponent()

        ' Fixed set of six UI cultures in display order; the fallback below picks index 0.
        Dim languageList As New List(Of CultureInfo)
        languageList.Add(New CultureInfo("en"))
        languageList.Add(New CultureInfo("fr"))
        languageList.Add(New CultureInfo("es"))
        languageList.Add(New CultureInfo("ru"))
        languageList.Add(New CultureInfo("pt"))
        languageList.Add(New CultureInfo("zh-CHS"))

        cmbLanguage.DataSource = languageList
        ' Binding ValueMember to CultureInfo.Name lets the stored language string be matched
        ' through SelectedValue, and btnSave_Click compares against the same Name property.
        cmbLanguage.ValueMember = "Name"
        cmbLanguage.DisplayMember = "NativeName"

        ' Any exception or missing match while selecting the saved language falls back to the first
        ' entry, English.
        Try
            cmbLanguage.SelectedValue = Program.AppSettings.Language
        Catch
            cmbLanguage.SelectedIndex = 0
        End Try
        If cmbLanguage.SelectedIndex < 0 Then cmbLanguage.SelectedIndex = 0

        cbUseEnter.Checked = Program.AppSettings.UseEnterForNextControl
        cbDisableUpDownDefault.Checked = Program.AppSettings.DisableDefaultUpDownBehaviour
        cbEnableRefDataCaching.Checked = Program.AppSettings.EnableRefDataCaching

        ' Only the three known values check a radio button. Any other stored value leaves all
        ' three unchecked, and btnSave_Click then saves UseLists because that case falls through
        ' to its Else branch.
        Select Case CType(Program.AppSettings.AddressRefData, AddressReference)
            Case AddressReference.DoNotUse
                rbRefDoNotUse.Checked = True
            Case AddressReference.UseSALB
                rbRefUseSALB.Checked = True
            Case AddressReference.UseLists
                rbRefUseLists.Checked = True
        End Select

        ' Each flag is tested by masking. For example, if AddressLists holds UseCountryList Or
        ' UseDistrictList, only the country and district boxes are checked.
        cbRefCountryList.Checked = (Program.AppSettings.AddressLists And AddressList.UseCountryList) = AddressList.UseCountryList
        cbRefStateList.Checked = (Program.AppSettings.AddressLists And AddressList.UseStateList) = AddressList.UseStateList
        cbRefProvinceList.Checked = (Program.AppSettings.AddressLists And AddressList.UseProvinceList) = AddressList.UseProvinceList
        cbRefDistrictList.Checked = (Program.AppSettings.AddressLists And AddressList.UseDistrictList) = AddressList.UseDistrictList

        ' The list checkboxes can only be edited while list mode is selected; the same rule is
        ' reapplied in rbRefData_CheckedChanged whenever a radio button or checkbox changes.
        cbRefDistrictList.Enabled = rbRefUseLists.Checked
        cbRefProvinceList.Enabled = rbRefUseLists.Checked
        cbRefStateList.Enabled = rbRefUseLists.Checked
        cbRefCountryList.Enabled = rbRefUseLists.Checked

        ' Loaded before the SALB refresh, because level-1 boundaries are looked up from the
        ' country combo's selected value.
        _countries = Reference.Country.GetCountries(False)
        cmbCountries.DataSource = _countries
        ' After a non-empty list is bound, the refresh fills level 1 and level 2 for the current
        ' country. When no country is selected, both boundary combos are unbound and disabled.
        RefreshSALBLevel1And2()

        cmbStates.DataSource = GeographicalData.GetAll(GeographicalData.DataType.States, False)
        cmbProvinces.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Provinces, False)
        cmbDistricts.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Districts, False)
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' One handler for all seven radio buttons and checkboxes, so any change recomputes every
    ''' dependent enabled state from the current checks. For example, with SALB selected the three
    ''' SALB labels and the country label are enabled, and the state, province and district labels
    ''' are disabled whether or not their boxes are checked.
    ''' </summary>
    Private Sub rbRefData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cbRefCountryList.CheckedChanged, cbRefStateList.CheckedChanged, _
            cbRefProvinceList.CheckedChanged, cbRefDistrictList.CheckedChanged, rbRefUseLists.CheckedChanged, _
            rbRefUseSALB.CheckedChanged, rbRefDoNotUse.CheckedChanged

        cbRefDistrictList.Enabled = rbRefUseLists.Checked
        cbRefProvinceList.Enabled = rbRefUseLists.Checked
        cbRefStateList.Enabled = rbRefUseLists.Checked
        cbRefCountryList.Enabled = rbRefUseLists.Checked

        lblCountryList.Enabled = rbRefUseSALB.Checked OrElse (rbRefUseLists.Checked AndAlso cbRefCountryList.Checked)
        lblSALBL2.Enabled = rbRefUseSALB.Checked
        lblSALBL1.Enabled = rbRefUseSALB.Checked
        lblSALB.Enabled = rbRefUseSALB.Checked
        lblStateList.Enabled = rbRefUseLists.Checked AndAlso cbRefStateList.Checked
        lblProvinceList.Enabled = rbRefUseLists.Checked AndAlso cbRefProvinceList.Checked
        lblDistrictList.Enabled = rbRefUseLists.Checked AndAlso cbRefDistrictList.Checked
    End Sub

    ''' <summary>
    ''' A new country invalidates both boundary levels, so the refresh runs through level 1 and then
    ''' level 2.
    ''' </summary>
    Private Sub cmbCountries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmbCountries.SelectedIndexChanged
        RefreshSALBLevel1And2()
    End Sub

    Private Sub cmbSALBLevel1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmbSALBLevel1.SelectedIndexChanged
        RefreshSALBLevel2()
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. After clearing, the list is fetched again instead of being
    ''' emptied locally, and the SALB combos are refreshed because they depend on the selected
    ''' country.
    ''' </summary>
    Private Sub btnCountriesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnCountriesClear.Click
        If Utils.ShowQuestionBox(Resources.Texts._Msg_DeleteDataWarning) = Windows.Forms.DialogResult.Yes Then
            Country.ClearCountries()
            _countries = Country.GetCountries(False)
            cmbCountries.DataSource = _countries
            RefreshSALBLevel1And2()
        End If
    End Sub

    ''' <summary>
    ''' On any exception the user gets a generic message and the details are logged; the combos are
    ''' not rebound, so they keep their previous data.
    ''' </summary>
    Private Sub btnCountriesLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnCountriesLoad.Click
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            Try
                Country.LoadCountriesFromFile(ofdOpenFile.FileName)
                _countries = Country.GetCountries(False)
                cmbCountries.DataSource = _countries
                RefreshSALBLevel1And2()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.Settings_MsgErrorLoadListData)
                ' {1} appears twice, which puts a blank line between the message and the "Stack
                ' trace:" heading.
                Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, _
                    String.Format("{0}{1}{1}Stack trace: {2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    Private Sub btnSALBClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSALBClear.Click
        If Utils.ShowQuestionBox(Resources.Texts._Msg_DeleteDataWarning) = Windows.Forms.DialogResult.Yes Then
            SALB.ClearAll()
            RefreshSALBLevel1And2()
        End If
    End Sub

    ''' <summary>
    ''' The import receives the dialog's current _countries list. Afterwards only the boundary
    ''' combos are refreshed; the country list itself is not fetched again.
    ''' </summary>
    Private Sub btnSALBLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSALBLoad.Click
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            Try
                SALB.LoadSALBFromFile(ofdOpenFile.FileName, _countries)
                RefreshSALBLevel1And2()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.Settings_MsgErrorLoadSALBData)
                Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, _
                    String.Format("{0}{1}{1}Stack trace: {2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' States, provinces and districts use the same confirm-clear and load-then-rebind pattern,
    ''' each with its own DataType. They have no dependent combos to cascade.
    ''' </summary>
    Private Sub btnStatesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnStatesClear.Click
        If Utils.ShowQuestionBox(Resources.Texts._Msg_DeleteDataWarning) = Windows.Forms.DialogResult.Yes Then
            GeographicalData.ClearAll(GeographicalData.DataType.States)
            cmbStates.DataSource = GeographicalData.GetAll(GeographicalData.DataType.States, False)
        End If
    End Sub

    Private Sub btnStatesLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnStatesLoad.Click
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            Try
                GeographicalData.LoadFromFile(GeographicalData.DataType.States, ofdOpenFile.FileName)
                cmbStates.DataSource = GeographicalData.GetAll(GeographicalData.DataType.States, False)
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.Settings_MsgErrorLoadListData)
                Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, _
                    String.Format("{0}{1}{1}Stack trace: {2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    Private Sub btnProvincesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnProvincesClear.Click
        If Utils.ShowQuestionBox(Resources.Texts._Msg_DeleteDataWarning) = Windows.Forms.DialogResult.Yes Then
            GeographicalData.ClearAll(GeographicalData.DataType.Provinces)
            cmbProvinces.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Provinces, False)
        End If
    End Sub

    Private Sub btnProvincesLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnProvincesLoad.Click
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            Try
                GeographicalData.LoadFromFile(GeographicalData.DataType.Provinces, ofdOpenFile.FileName)
                cmbProvinces.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Provinces, False)
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.Settings_MsgErrorLoadListData)
                Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, _
                    String.Format("{0}{1}{1}Stack trace: {2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    Private Sub btnDistrictsClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnDistrictsClear.Click
        If Utils.ShowQuestionBox(Resources.Texts._Msg_DeleteDataWarning) = Windows.Forms.DialogResult.Yes Then
            GeographicalData.ClearAll(GeographicalData.DataType.Districts)
            cmbDistricts.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Districts, False)
        End If
    End Sub

    Private Sub btnDistrictsLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnDistrictsLoad.Click
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            Try
                GeographicalData.LoadFromFile(GeographicalData.DataType.Districts, ofdOpenFile.FileName)
                cmbDistricts.DataSource = GeographicalData.GetAll(GeographicalData.DataType.Districts, False)
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.Settings_MsgErrorLoadListData)
                Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, _
                    String.Format("{0}{1}{1}Stack trace: {2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' restartRequired is set only when the language or the caching flag actually changes; the
    ''' other settings are saved without a warning. All values are persisted by a single
    ''' AppSettings.Save call before the dialog closes with OK.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSave.Click
        Dim restartRequired As Boolean = False

        ' The saved name is compared with the selected culture's Name. For example, saved "en" and
        ' selected "fr" differ, so the setting is replaced and a restart is flagged; reselecting
        ' "en" flags nothing.
        If Program.AppSettings.Language.CompareTo(CType(cmbLanguage.SelectedItem, CultureInfo).Name) <> 0 Then
            Program.AppSettings.Language = CType(cmbLanguage.SelectedItem, CultureInfo).Name
            restartRequired = True
        End If

        Program.AppSettings.UseEnterForNextControl = cbUseEnter.Checked
        Program.AppSettings.DisableDefaultUpDownBehaviour = cbDisableUpDownDefault.Checked
        If Program.AppSettings.EnableRefDataCaching <> cbEnableRefDataCaching.Checked Then
            Program.AppSettings.EnableRefDataCaching = cbEnableRefDataCaching.Checked
            restartRequired = True
        End If

        If rbRefDoNotUse.Checked Then
            Program.AppSettings.AddressRefData = AddressReference.DoNotUse
        ElseIf rbRefUseSALB.Checked Then
            Program.AppSettings.AddressRefData = AddressReference.UseSALB
        Else
            Program.AppSettings.AddressRefData = AddressReference.UseLists
        End If

        ' The flag set is rebuilt from scratch: this assignment resets it to UseCountryList or 0,
        ' and the lines below OR in the other flags. For example, state and district checked gives
        ' UseStateList Or UseDistrictList. Checkboxes that are disabled outside list mode still
        ' keep and save their Checked values.
        Program.AppSettings.AddressLists = If(cbRefCountryList.Checked, AddressList.UseCountryList, 0)
        If cbRefStateList.Checked Then Program.AppSettings.AddressLists = Program.AppSettings.AddressLists Or AddressList.UseStateList
        If cbRefProvinceList.Checked Then Program.AppSettings.AddressLists = Program.AppSettings.AddressLists Or AddressList.UseProvinceList
        If cbRefDistrictList.Checked Then Program.AppSettings.AddressLists = Program.AppSettings.AddressLists Or AddressList.UseDistrictList

        Program.AppSettings.Save()

        If restartRequired Then
            Utils.ShowWarningBox(Resources.Texts.Settings_MsgAppRestartNeeded)
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel assigns no settings, but any reference data already cleared or imported in this
    ''' dialog stays changed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebinds level 1 using the selected country value cast to Integer, then always rebinds level
    ''' 2, so the second combo never keeps boundaries for an earlier level-1 choice.
    ''' </summary>
    Private Sub RefreshSALBLevel1And2()
        If cmbCountries.SelectedValue IsNot Nothing Then
            cmbSALBLevel1.DataSource = SALB.Level1.GetBoundaries(CInt(cmbCountries.SelectedValue), False)
            cmbSALBLevel1.DisplayMember = "Name"
            cmbSALBLevel1.Enabled = True
        Else
            cmbSALBLevel1.DataSource = Nothing
            cmbSALBLevel1.Enabled = False
        End If

        RefreshSALBLevel2()
    End Sub

    ''' <summary>
    ''' Level 2 is keyed by the country value and the level-1 value as a string. If level 1 is
    ''' unbound or has no selection, its SelectedValue is Nothing, and level 2 is unbound and
    ''' disabled.
    ''' </summary>
    Private Sub RefreshSALBLevel2()
        If cmbSALBLevel1.SelectedValue IsNot Nothing Then
            cmbSALBLevel2.DataSource = SALB.Level2.GetBoundaries( _
                CInt(cmbCountries.SelectedValue), CStr(cmbSALBLevel1.SelectedValue), False)
            cmbSALBLevel2.DisplayMember = "Name"
            cmbSALBLevel2.Enabled = True
        Else
            cmbSALBLevel2.DataSource = Nothing
            cmbSALBLevel2.Enabled = False
        End If
    End Sub
#End Region
End Class
End Namespace
