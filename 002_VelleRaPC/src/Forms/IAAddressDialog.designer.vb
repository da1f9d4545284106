
Namespace Forms
Partial Class IAAddressDialog
    Inherits VelleRa.PC.Controls.FormX

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (components IsNot Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IAAddressDialog))
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.lblDistrict = New System.Windows.Forms.Label()
        Me.lblProvince = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.txtStreetInfo = New System.Windows.Forms.TextBox()
        Me.txtPlace = New System.Windows.Forms.TextBox()
        Me.txtZIP = New System.Windows.Forms.TextBox()
        Me.txtPhoneNumber = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbDistrict = New System.Windows.Forms.ComboBox()
        Me.cmbProvince = New System.Windows.Forms.ComboBox()
        Me.cmbState = New System.Windows.Forms.ComboBox()
        Me.cmbCountry = New System.Windows.Forms.ComboBox()
        Me.lblSALBLevel1 = New System.Windows.Forms.Label()
        Me.lblSALBLevel2 = New System.Windows.Forms.Label()
        Me.cmbSALBLevel1 = New System.Windows.Forms.ComboBox()
        Me.cmbSALBLevel2 = New System.Windows.Forms.ComboBox()
        Me.txtDistrict = New System.Windows.Forms.TextBox()
        Me.txtProvince = New System.Windows.Forms.TextBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'label2
        '
        resources.ApplyResources(Me.label2, "label2")
        Me.label2.Name = "label2"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'label4
        '
        resources.ApplyResources(Me.label4, "label4")
        Me.label4.Name = "label4"
        '
        'label5
        '
        resources.ApplyResources(Me.label5, "label5")
        Me.label5.Name = "label5"
        '
        'lblDistrict
        '
        resources.ApplyResources(Me.lblDistrict, "lblDistrict")
        Me.lblDistrict.Name = "lblDistrict"
        '
        'lblProvince
        '
        resources.ApplyResources(Me.lblProvince, "lblProvince")
        Me.lblProvince.Name = "lblProvince"
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        '
        'txtStreetInfo
        '
        resources.ApplyResources(Me.txtStreetInfo, "txtStreetInfo")
        Me.txtStreetInfo.Name = "txtStreetInfo"
        '
        'txtPlace
        '
        resources.ApplyResources(Me.txtPlace, "txtPlace")
        Me.txtPlace.Name = "txtPlace"
        '
        'txtZIP
        '
        resources.ApplyResources(Me.txtZIP, "txtZIP")
        Me.txtZIP.Name = "txtZIP"
        '
        'txtPhoneNumber
        '
        resources.ApplyResources(Me.txtPhoneNumber, "txtPhoneNumber")
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        AddHandler Me.btnSave.Click, AddressOf Me.btnSave_Click
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        '
        'cmbDistrict
        '
        Me.cmbDistrict.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDistrict, "cmbDistrict")
        Me.cmbDistrict.Name = "cmbDistrict"
        '
        'cmbProvince
        '
        Me.cmbProvince.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProvince, "cmbProvince")
        Me.cmbProvince.Name = "cmbProvince"
        '
        'cmbState
        '
        Me.cmbState.FormattingEnabled = True
        resources.ApplyResources(Me.cmbState, "cmbState")
        Me.cmbState.Name = "cmbState"
        '
        'cmbCountry
        '
        Me.cmbCountry.DisplayMember = "Name"
        Me.cmbCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCountry, "cmbCountry")
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.ValueMember = "CountryID"
        AddHandler Me.cmbCountry.SelectedIndexChanged, AddressOf Me.cmbCountry_SelectedIndexChanged
        '
        'lblSALBLevel1
        '
        resources.ApplyResources(Me.lblSALBLevel1, "lblSALBLevel1")
        Me.lblSALBLevel1.Name = "lblSALBLevel1"
        '
        'lblSALBLevel2
        '
        resources.ApplyResources(Me.lblSALBLevel2, "lblSALBLevel2")
        Me.lblSALBLevel2.Name = "lblSALBLevel2"
        '
        'cmbSALBLevel1
        '
        Me.cmbSALBLevel1.DisplayMember = "Name"
        Me.cmbSALBLevel1.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSALBLevel1, "cmbSALBLevel1")
        Me.cmbSALBLevel1.Name = "cmbSALBLevel1"
        Me.cmbSALBLevel1.ValueMember = "Level1ID"
        AddHandler Me.cmbSALBLevel1.SelectedIndexChanged, AddressOf Me.cmbSALBLevel1_SelectedIndexChanged
        '
        'cmbSALBLevel2
        '
        Me.cmbSALBLevel2.DisplayMember = "Name"
        Me.cmbSALBLevel2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSALBLevel2, "cmbSALBLevel2")
        Me.cmbSALBLevel2.Name = "cmbSALBLevel2"
        Me.cmbSALBLevel2.ValueMember = "Level2ID"
        '
        'txtDistrict
        '
        resources.ApplyResources(Me.txtDistrict, "txtDistrict")
        Me.txtDistrict.Name = "txtDistrict"
        '
        'txtProvince
        '
        resources.ApplyResources(Me.txtProvince, "txtProvince")
        Me.txtProvince.Name = "txtProvince"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtCountry
        '
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'IAAddressDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.txtProvince)
        Me.Controls.Add(Me.txtDistrict)
        Me.Controls.Add(Me.cmbSALBLevel2)
        Me.Controls.Add(Me.cmbSALBLevel1)
        Me.Controls.Add(Me.cmbCountry)
        Me.Controls.Add(Me.cmbState)
        Me.Controls.Add(Me.cmbProvince)
        Me.Controls.Add(Me.cmbDistrict)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtPhoneNumber)
        Me.Controls.Add(Me.txtZIP)
        Me.Controls.Add(Me.txtPlace)
        Me.Controls.Add(Me.txtStreetInfo)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.lblSALBLevel2)
        Me.Controls.Add(Me.lblSALBLevel1)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblProvince)
        Me.Controls.Add(Me.lblDistrict)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IAAddressDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        AddHandler Me.Load, AddressOf Me.IAAddressDialog_Load
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private lblDistrict As System.Windows.Forms.Label
    Private lblProvince As System.Windows.Forms.Label
    Private lblState As System.Windows.Forms.Label
    Private lblCountry As System.Windows.Forms.Label
    Private txtStreetInfo As System.Windows.Forms.TextBox
    Private txtPlace As System.Windows.Forms.TextBox
    Private txtZIP As System.Windows.Forms.TextBox
    Private txtPhoneNumber As System.Windows.Forms.TextBox
    Private txtEmail As System.Windows.Forms.TextBox
    Private btnSave As System.Windows.Forms.Button
    Private btnCancel As System.Windows.Forms.Button
    Private cmbDistrict As System.Windows.Forms.ComboBox
    Private cmbProvince As System.Windows.Forms.ComboBox
    Private cmbState As System.Windows.Forms.ComboBox
    Private cmbCountry As System.Windows.Forms.ComboBox
    Private lblSALBLevel1 As System.Windows.Forms.Label
    Private lblSALBLevel2 As System.Windows.Forms.Label
    Private cmbSALBLevel1 As System.Windows.Forms.ComboBox
    Private cmbSALBLevel2 As System.Windows.Forms.ComboBox
    Private txtDistrict As System.Windows.Forms.TextBox
    Private txtProvince As System.Windows.Forms.TextBox
    Private txtState As System.Windows.Forms.TextBox
    Private txtCountry As System.Windows.Forms.TextBox
End Class
End Namespace
