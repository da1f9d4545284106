Namespace Forms
Partial Class SettingsDialog
    Inherits Controls.FormX

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsDialog))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.tabC = New System.Windows.Forms.TabControl
        Me.tabpApp = New System.Windows.Forms.TabPage
        Me.cbDisableUpDownDefault = New System.Windows.Forms.CheckBox
        Me.cbEnableRefDataCaching = New System.Windows.Forms.CheckBox
        Me.cbUseEnter = New System.Windows.Forms.CheckBox
        Me.label10 = New System.Windows.Forms.Label
        Me.cmbLanguage = New System.Windows.Forms.ComboBox
        Me.label9 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.tabpAddressRefData = New System.Windows.Forms.TabPage
        Me.btnSALBLoad = New System.Windows.Forms.Button
        Me.btnDistrictsLoad = New System.Windows.Forms.Button
        Me.btnProvincesLoad = New System.Windows.Forms.Button
        Me.btnStatesLoad = New System.Windows.Forms.Button
        Me.btnCountriesLoad = New System.Windows.Forms.Button
        Me.btnSALBClear = New System.Windows.Forms.Button
        Me.btnDistrictsClear = New System.Windows.Forms.Button
        Me.btnProvincesClear = New System.Windows.Forms.Button
        Me.btnStatesClear = New System.Windows.Forms.Button
        Me.btnCountriesClear = New System.Windows.Forms.Button
        Me.cmbSALBLevel2 = New System.Windows.Forms.ComboBox
        Me.cmbSALBLevel1 = New System.Windows.Forms.ComboBox
        Me.lblSALBL2 = New System.Windows.Forms.Label
        Me.lblSALBL1 = New System.Windows.Forms.Label
        Me.lblSALB = New System.Windows.Forms.Label
        Me.cmbDistricts = New System.Windows.Forms.ComboBox
        Me.lblDistrictList = New System.Windows.Forms.Label
        Me.cmbProvinces = New System.Windows.Forms.ComboBox
        Me.lblProvinceList = New System.Windows.Forms.Label
        Me.cmbStates = New System.Windows.Forms.ComboBox
        Me.lblStateList = New System.Windows.Forms.Label
        Me.cmbCountries = New System.Windows.Forms.ComboBox
        Me.lblCountryList = New System.Windows.Forms.Label
        Me.gbRef = New System.Windows.Forms.GroupBox
        Me.cbRefDistrictList = New System.Windows.Forms.CheckBox
        Me.cbRefProvinceList = New System.Windows.Forms.CheckBox
        Me.cbRefStateList = New System.Windows.Forms.CheckBox
        Me.cbRefCountryList = New System.Windows.Forms.CheckBox
        Me.rbRefUseLists = New System.Windows.Forms.RadioButton
        Me.rbRefUseSALB = New System.Windows.Forms.RadioButton
        Me.rbRefDoNotUse = New System.Windows.Forms.RadioButton
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabC.SuspendLayout()
        Me.tabpApp.SuspendLayout()
        Me.tabpAddressRefData.SuspendLayout()
        Me.gbRef.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'ofdOpenFile
        '
        resources.ApplyResources(Me.ofdOpenFile, "ofdOpenFile")
        '
        'tabC
        '
        resources.ApplyResources(Me.tabC, "tabC")
        Me.tabC.Controls.Add(Me.tabpApp)
        Me.tabC.Controls.Add(Me.tabpAddressRefData)
        Me.tabC.Name = "tabC"
        Me.tabC.SelectedIndex = 0
        '
        'tabpApp
        '
        Me.tabpApp.Controls.Add(Me.cbDisableUpDownDefault)
        Me.tabpApp.Controls.Add(Me.cbEnableRefDataCaching)
        Me.tabpApp.Controls.Add(Me.cbUseEnter)
        Me.tabpApp.Controls.Add(Me.label10)
        Me.tabpApp.Controls.Add(Me.cmbLanguage)
        Me.tabpApp.Controls.Add(Me.label9)
        Me.tabpApp.Controls.Add(Me.label6)
        resources.ApplyResources(Me.tabpApp, "tabpApp")
        Me.tabpApp.Name = "tabpApp"
        Me.tabpApp.UseVisualStyleBackColor = True
        '
        'cbDisableUpDownDefault
        '
        resources.ApplyResources(Me.cbDisableUpDownDefault, "cbDisableUpDownDefault")
        Me.cbDisableUpDownDefault.Name = "cbDisableUpDownDefault"
        Me.cbDisableUpDownDefault.UseVisualStyleBackColor = True
        '
        'cbEnableRefDataCaching
        '
        resources.ApplyResources(Me.cbEnableRefDataCaching, "cbEnableRefDataCaching")
        Me.cbEnableRefDataCaching.Name = "cbEnableRefDataCaching"
        Me.cbEnableRefDataCaching.UseVisualStyleBackColor = True
        '
        'cbUseEnter
        '
        resources.ApplyResources(Me.cbUseEnter, "cbUseEnter")
        Me.cbUseEnter.Name = "cbUseEnter"
        Me.cbUseEnter.UseVisualStyleBackColor = True
        '
        'label10
        '
        resources.ApplyResources(Me.label10, "label10")
        Me.label10.Name = "label10"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DisplayMember = "Name"
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.FormattingEnabled = True
        resources.ApplyResources(Me.cmbLanguage, "cmbLanguage")
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.ValueMember = "CountryID"
        '
        'label9
        '
        resources.ApplyResources(Me.label9, "label9")
        Me.label9.Name = "label9"
        '
        'label6
        '
        resources.ApplyResources(Me.label6, "label6")
        Me.label6.Name = "label6"
        '
        'tabpAddressRefData
        '
        Me.tabpAddressRefData.Controls.Add(Me.btnSALBLoad)
        Me.tabpAddressRefData.Controls.Add(Me.btnDistrictsLoad)
        Me.tabpAddressRefData.Controls.Add(Me.btnProvincesLoad)
        Me.tabpAddressRefData.Controls.Add(Me.btnStatesLoad)
        Me.tabpAddressRefData.Controls.Add(Me.btnCountriesLoad)
        Me.tabpAddressRefData.Controls.Add(Me.btnSALBClear)
        Me.tabpAddressRefData.Controls.Add(Me.btnDistrictsClear)
        Me.tabpAddressRefData.Controls.Add(Me.btnProvincesClear)
        Me.tabpAddressRefData.Controls.Add(Me.btnStatesClear)
        Me.tabpAddressRefData.Controls.Add(Me.btnCountriesClear)
        Me.tabpAddressRefData.Controls.Add(Me.cmbSALBLevel2)
        Me.tabpAddressRefData.Controls.Add(Me.cmbSALBLevel1)
        Me.tabpAddressRefData.Controls.Add(Me.lblSALBL2)
        Me.tabpAddressRefData.Controls.Add(Me.lblSALBL1)
        Me.tabpAddressRefData.Controls.Add(Me.lblSALB)
        Me.tabpAddressRefData.Controls.Add(Me.cmbDistricts)
        Me.tabpAddressRefData.Controls.Add(Me.lblDistrictList)
        Me.tabpAddressRefData.Controls.Add(Me.cmbProvinces)
        Me.tabpAddressRefData.Controls.Add(Me.lblProvinceList)
        Me.tabpAddressRefData.Controls.Add(Me.cmbStates)
        Me.tabpAddressRefData.Controls.Add(Me.lblStateList)
        Me.tabpAddressRefData.Controls.Add(Me.cmbCountries)
        Me.tabpAddressRefData.Controls.Add(Me.lblCountryList)
        Me.tabpAddressRefData.Controls.Add(Me.gbRef)
        resources.ApplyResources(Me.tabpAddressRefData, "tabpAddressRefData")
        Me.tabpAddressRefData.Name = "tabpAddressRefData"
        Me.tabpAddressRefData.UseVisualStyleBackColor = True
        '
        'btnSALBLoad
        '
        Me.btnSALBLoad.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnSALBLoad, "btnSALBLoad")
        Me.btnSALBLoad.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
        Me.btnSALBLoad.Name = "btnSALBLoad"
        Me.toolTip.SetToolTip(Me.btnSALBLoad, resources.GetString("btnSALBLoad.ToolTip"))
        Me.btnSALBLoad.UseVisualStyleBackColor = True
        '
        'btnDistrictsLoad
        '
        Me.btnDistrictsLoad.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnDistrictsLoad, "btnDistrictsLoad")
        Me.btnDistrictsLoad.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
        Me.btnDistrictsLoad.Name = "btnDistrictsLoad"
        Me.toolTip.SetToolTip(Me.btnDistrictsLoad, resources.GetString("btnDistrictsLoad.ToolTip"))
        Me.btnDistrictsLoad.UseVisualStyleBackColor = True
        '
        'btnProvincesLoad
        '
        Me.btnProvincesLoad.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnProvincesLoad, "btnProvincesLoad")
        Me.btnProvincesLoad.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
        Me.btnProvincesLoad.Name = "btnProvincesLoad"
        Me.toolTip.SetToolTip(Me.btnProvincesLoad, resources.GetString("btnProvincesLoad.ToolTip"))
        Me.btnProvincesLoad.UseVisualStyleBackColor = True
        '
        'btnStatesLoad
        '
        Me.btnStatesLoad.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnStatesLoad, "btnStatesLoad")
        Me.btnStatesLoad.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
        Me.btnStatesLoad.Name = "btnStatesLoad"
        Me.toolTip.SetToolTip(Me.btnStatesLoad, resources.GetString("btnStatesLoad.ToolTip"))
        Me.btnStatesLoad.UseVisualStyleBackColor = True
        '
        'btnCountriesLoad
        '
        Me.btnCountriesLoad.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnCountriesLoad, "btnCountriesLoad")
        Me.btnCountriesLoad.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
        Me.btnCountriesLoad.Name = "btnCountriesLoad"
        Me.toolTip.SetToolTip(Me.btnCountriesLoad, resources.GetString("btnCountriesLoad.ToolTip"))
        Me.btnCountriesLoad.UseVisualStyleBackColor = True
        '
        'btnSALBClear
        '
        Me.btnSALBClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnSALBClear, "btnSALBClear")
        Me.btnSALBClear.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Reset
        Me.btnSALBClear.Name = "btnSALBClear"
        Me.toolTip.SetToolTip(Me.btnSALBClear, resources.GetString("btnSALBClear.ToolTip"))
        Me.btnSALBClear.UseVisualStyleBackColor = True
        '
        'btnDistrictsClear
        '
        Me.btnDistrictsClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnDistrictsClear, "btnDistrictsClear")
        Me.btnDistrictsClear.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Reset
        Me.btnDistrictsClear.Name = "btnDistrictsClear"
        Me.toolTip.SetToolTip(Me.btnDistrictsClear, resources.GetString("btnDistrictsClear.ToolTip"))
        Me.btnDistrictsClear.UseVisualStyleBackColor = True
        '
        'btnProvincesClear
        '
        Me.btnProvincesClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnProvincesClear, "btnProvincesClear")
        Me.btnProvincesClear.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Reset
        Me.btnProvincesClear.Name = "btnProvincesClear"
        Me.toolTip.SetToolTip(Me.btnProvincesClear, resources.GetString("btnProvincesClear.ToolTip"))
        Me.btnProvincesClear.UseVisualStyleBackColor = True
        '
        'btnStatesClear
        '
        Me.btnStatesClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnStatesClear, "btnStatesClear")
        Me.btnStatesClear.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Reset
        Me.btnStatesClear.Name = "btnStatesClear"
        Me.toolTip.SetToolTip(Me.btnStatesClear, resources.GetString("btnStatesClear.ToolTip"))
        Me.btnStatesClear.UseVisualStyleBackColor = True
        '
        'btnCountriesClear
        '
        Me.btnCountriesClear.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btnCountriesClear, "btnCountriesClear")
        Me.btnCountriesClear.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Reset
        Me.btnCountriesClear.Name = "btnCountriesClear"
        Me.toolTip.SetToolTip(Me.btnCountriesClear, resources.GetString("btnCountriesClear.ToolTip"))
        Me.btnCountriesClear.UseVisualStyleBackColor = True
        '
        'cmbSALBLevel2
        '
        Me.cmbSALBLevel2.DisplayMember = "Name"
        Me.cmbSALBLevel2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSALBLevel2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSALBLevel2, "cmbSALBLevel2")
        Me.cmbSALBLevel2.Name = "cmbSALBLevel2"
        Me.cmbSALBLevel2.ValueMember = "Level2ID"
        '
        'cmbSALBLevel1
        '
        Me.cmbSALBLevel1.DisplayMember = "Name"
        Me.cmbSALBLevel1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSALBLevel1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSALBLevel1, "cmbSALBLevel1")
        Me.cmbSALBLevel1.Name = "cmbSALBLevel1"
        Me.cmbSALBLevel1.ValueMember = "Level1ID"
        '
        'lblSALBL2
        '
        resources.ApplyResources(Me.lblSALBL2, "lblSALBL2")
        Me.lblSALBL2.Name = "lblSALBL2"
        '
        'lblSALBL1
        '
        resources.ApplyResources(Me.lblSALBL1, "lblSALBL1")
        Me.lblSALBL1.Name = "lblSALBL1"
        '
        'lblSALB
        '
        resources.ApplyResources(Me.lblSALB, "lblSALB")
        Me.lblSALB.Name = "lblSALB"
        '
        'cmbDistricts
        '
        Me.cmbDistricts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDistricts.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDistricts, "cmbDistricts")
        Me.cmbDistricts.Name = "cmbDistricts"
        '
        'lblDistrictList
        '
        resources.ApplyResources(Me.lblDistrictList, "lblDistrictList")
        Me.lblDistrictList.Name = "lblDistrictList"
        '
        'cmbProvinces
        '
        Me.cmbProvinces.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProvinces.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProvinces, "cmbProvinces")
        Me.cmbProvinces.Name = "cmbProvinces"
        '
        'lblProvinceList
        '
        resources.ApplyResources(Me.lblProvinceList, "lblProvinceList")
        Me.lblProvinceList.Name = "lblProvinceList"
        '
        'cmbStates
        '
        Me.cmbStates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStates.FormattingEnabled = True
        resources.ApplyResources(Me.cmbStates, "cmbStates")
        Me.cmbStates.Name = "cmbStates"
        '
        'lblStateList
        '
        resources.ApplyResources(Me.lblStateList, "lblStateList")
        Me.lblStateList.Name = "lblStateList"
        '
        'cmbCountries
        '
        Me.cmbCountries.DisplayMember = "Name"
        Me.cmbCountries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountries.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCountries, "cmbCountries")
        Me.cmbCountries.Name = "cmbCountries"
        Me.cmbCountries.ValueMember = "CountryID"
        '
        'lblCountryList
        '
        resources.ApplyResources(Me.lblCountryList, "lblCountryList")
        Me.lblCountryList.Name = "lblCountryList"
        '
        'gbRef
        '
        Me.gbRef.Controls.Add(Me.cbRefDistrictList)
        Me.gbRef.Controls.Add(Me.cbRefProvinceList)
        Me.gbRef.Controls.Add(Me.cbRefStateList)
        Me.gbRef.Controls.Add(Me.cbRefCountryList)
        Me.gbRef.Controls.Add(Me.rbRefUseLists)
        Me.gbRef.Controls.Add(Me.rbRefUseSALB)
        Me.gbRef.Controls.Add(Me.rbRefDoNotUse)
        resources.ApplyResources(Me.gbRef, "gbRef")
        Me.gbRef.Name = "gbRef"
        Me.gbRef.TabStop = False
        '
        'cbRefDistrictList
        '
        resources.ApplyResources(Me.cbRefDistrictList, "cbRefDistrictList")
        Me.cbRefDistrictList.Name = "cbRefDistrictList"
        Me.cbRefDistrictList.UseVisualStyleBackColor = True
        '
        'cbRefProvinceList
        '
        resources.ApplyResources(Me.cbRefProvinceList, "cbRefProvinceList")
        Me.cbRefProvinceList.Name = "cbRefProvinceList"
        Me.cbRefProvinceList.UseVisualStyleBackColor = True
        '
        'cbRefStateList
        '
        resources.ApplyResources(Me.cbRefStateList, "cbRefStateList")
        Me.cbRefStateList.Name = "cbRefStateList"
        Me.cbRefStateList.UseVisualStyleBackColor = True
        '
        'cbRefCountryList
        '
        resources.ApplyResources(Me.cbRefCountryList, "cbRefCountryList")
        Me.cbRefCountryList.Name = "cbRefCountryList"
        Me.cbRefCountryList.UseVisualStyleBackColor = True
        '
        'rbRefUseLists
        '
        resources.ApplyResources(Me.rbRefUseLists, "rbRefUseLists")
        Me.rbRefUseLists.Name = "rbRefUseLists"
        Me.rbRefUseLists.TabStop = True
        Me.rbRefUseLists.UseVisualStyleBackColor = True
        '
        'rbRefUseSALB
        '
        resources.ApplyResources(Me.rbRefUseSALB, "rbRefUseSALB")
        Me.rbRefUseSALB.Name = "rbRefUseSALB"
        Me.rbRefUseSALB.TabStop = True
        Me.rbRefUseSALB.UseVisualStyleBackColor = True
        '
        'rbRefDoNotUse
        '
        resources.ApplyResources(Me.rbRefDoNotUse, "rbRefDoNotUse")
        Me.rbRefDoNotUse.Name = "rbRefDoNotUse"
        Me.rbRefDoNotUse.TabStop = True
        Me.rbRefDoNotUse.UseVisualStyleBackColor = True
        '
        'SettingsDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabC)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tabC.ResumeLayout(False)
        Me.tabpApp.ResumeLayout(False)
        Me.tabpApp.PerformLayout()
        Me.tabpAddressRefData.ResumeLayout(False)
        Me.tabpAddressRefData.PerformLayout()
        Me.gbRef.ResumeLayout(False)
        Me.gbRef.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnSave As System.Windows.Forms.Button
    Private WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Private WithEvents tabC As System.Windows.Forms.TabControl
    Private WithEvents tabpApp As System.Windows.Forms.TabPage
    Private WithEvents tabpAddressRefData As System.Windows.Forms.TabPage
    Private WithEvents cbUseEnter As System.Windows.Forms.CheckBox
    Private WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents btnSALBLoad As System.Windows.Forms.Button
    Private WithEvents btnDistrictsLoad As System.Windows.Forms.Button
    Private WithEvents btnProvincesLoad As System.Windows.Forms.Button
    Private WithEvents btnStatesLoad As System.Windows.Forms.Button
    Private WithEvents btnCountriesLoad As System.Windows.Forms.Button
    Private WithEvents btnSALBClear As System.Windows.Forms.Button
    Private WithEvents btnDistrictsClear As System.Windows.Forms.Button
    Private WithEvents btnProvincesClear As System.Windows.Forms.Button
    Private WithEvents btnStatesClear As System.Windows.Forms.Button
    Private WithEvents btnCountriesClear As System.Windows.Forms.Button
    Private WithEvents cmbSALBLevel2 As System.Windows.Forms.ComboBox
    Private WithEvents cmbSALBLevel1 As System.Windows.Forms.ComboBox
    Private WithEvents lblSALBL2 As System.Windows.Forms.Label
    Private WithEvents lblSALBL1 As System.Windows.Forms.Label
    Private WithEvents lblSALB As System.Windows.Forms.Label
    Private WithEvents cmbDistricts As System.Windows.Forms.ComboBox
    Private WithEvents lblDistrictList As System.Windows.Forms.Label
    Private WithEvents cmbProvinces As System.Windows.Forms.ComboBox
    Private WithEvents lblProvinceList As System.Windows.Forms.Label
    Private WithEvents cmbStates As System.Windows.Forms.ComboBox
    Private WithEvents lblStateList As System.Windows.Forms.Label
    Private WithEvents cmbCountries As System.Windows.Forms.ComboBox
    Private WithEvents lblCountryList As System.Windows.Forms.Label
    Private WithEvents gbRef As System.Windows.Forms.GroupBox
    Private WithEvents cbRefDistrictList As System.Windows.Forms.CheckBox
    Private WithEvents cbRefProvinceList As System.Windows.Forms.CheckBox
    Private WithEvents cbRefStateList As System.Windows.Forms.CheckBox
    Private WithEvents cbRefCountryList As System.Windows.Forms.CheckBox
    Private WithEvents rbRefUseLists As System.Windows.Forms.RadioButton
    Private WithEvents rbRefUseSALB As System.Windows.Forms.RadioButton
    Private WithEvents rbRefDoNotUse As System.Windows.Forms.RadioButton
    Private WithEvents cbDisableUpDownDefault As System.Windows.Forms.CheckBox
    Private WithEvents cbEnableRefDataCaching As System.Windows.Forms.CheckBox
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents toolTip As System.Windows.Forms.ToolTip
End Class
End Namespace
