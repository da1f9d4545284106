Imports VelleRa.PC.Controls

Namespace Forms
Partial Class NSRecordDialog
    Inherits FormX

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NSRecordDialog))
        Me.tabcTabs = New System.Windows.Forms.TabControl
        Me.tabpAnthro = New System.Windows.Forms.TabPage
        Me.nudHeight = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudWeight = New VelleRa.PC.Controls.NumericUpDownX
        Me.panel1 = New System.Windows.Forms.Panel
        Me.rbRecumbent = New System.Windows.Forms.RadioButton
        Me.rbStanding = New System.Windows.Forms.RadioButton
        Me.groupBox4 = New System.Windows.Forms.GroupBox
        Me.lblAge = New System.Windows.Forms.Label
        Me.cbDateIsUnknown = New System.Windows.Forms.CheckBox
        Me.cbDateIsApprox = New System.Windows.Forms.CheckBox
        Me.dtpDateOfBirth = New System.Windows.Forms.DateTimePicker
        Me.label18 = New System.Windows.Forms.Label
        Me.groupBox3 = New System.Windows.Forms.GroupBox
        Me.rbSexMale = New System.Windows.Forms.RadioButton
        Me.nudRecordID = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudWtFactor = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudHousehold = New VelleRa.PC.Controls.NumericUpDownX
        Me.lblWtFactor = New System.Windows.Forms.Label
        Me.nudTeam = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudCluster = New VelleRa.PC.Controls.NumericUpDownX
        Me.rbSexFemale = New System.Windows.Forms.RadioButton
        Me.label2 = New System.Windows.Forms.Label
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.label17 = New System.Windows.Forms.Label
        Me.lblSex = New System.Windows.Forms.Label
        Me.label16 = New System.Windows.Forms.Label
        Me.label11 = New System.Windows.Forms.Label
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.label15 = New System.Windows.Forms.Label
        Me.label12 = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.nudAge = New VelleRa.PC.Controls.NumericUpDownX
        Me.label9 = New System.Windows.Forms.Label
        Me.grpAdditionalData = New System.Windows.Forms.GroupBox
        Me.pnlAdditionalData = New System.Windows.Forms.Panel
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.lblInSubscapularSf = New System.Windows.Forms.Label
        Me.nudSSF = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudTSF = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudMUAC = New VelleRa.PC.Controls.NumericUpDownX
        Me.nudHC = New VelleRa.PC.Controls.NumericUpDownX
        Me.lblInMuac = New System.Windows.Forms.Label
        Me.lblInHeadCirc = New System.Windows.Forms.Label
        Me.lblInTricepsSf = New System.Windows.Forms.Label
        Me.lblBMI = New System.Windows.Forms.Label
        Me.lblOedema = New System.Windows.Forms.Label
        Me.rbOedemaNo = New System.Windows.Forms.RadioButton
        Me.rbOedemaYes = New System.Windows.Forms.RadioButton
        Me.lblMeasure = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label14 = New System.Windows.Forms.Label
        Me.lblInWeight = New System.Windows.Forms.Label
        Me.lblInHeight = New System.Windows.Forms.Label
        Me.dtpDateOfVisit = New VelleRa.PC.Controls.NullableDateTimePicker
        Me.label1 = New System.Windows.Forms.Label
        Me.tabpMotor = New System.Windows.Forms.TabPage
        Me.pbMM3Rep = New System.Windows.Forms.PictureBox
        Me.pbMM2Rep = New System.Windows.Forms.PictureBox
        Me.pbMM6Rep = New System.Windows.Forms.PictureBox
        Me.pbMM5Rep = New System.Windows.Forms.PictureBox
        Me.pbMM4Rep = New System.Windows.Forms.PictureBox
        Me.pbMM1Rep = New System.Windows.Forms.PictureBox
        Me.lblMM3Rep = New System.Windows.Forms.Label
        Me.lblMM2Rep = New System.Windows.Forms.Label
        Me.lblMM6Rep = New System.Windows.Forms.Label
        Me.lblMM5Rep = New System.Windows.Forms.Label
        Me.lblMM4Rep = New System.Windows.Forms.Label
        Me.lblMM1Rep = New System.Windows.Forms.Label
        Me.lblMM6Notes = New System.Windows.Forms.Label
        Me.lblMM5Notes = New System.Windows.Forms.Label
        Me.lblMM4Notes = New System.Windows.Forms.Label
        Me.lblMM3Notes = New System.Windows.Forms.Label
        Me.lblMM2Notes = New System.Windows.Forms.Label
        Me.lblMM1Notes = New System.Windows.Forms.Label
        Me.pictureBox12 = New System.Windows.Forms.PictureBox
        Me.pictureBox11 = New System.Windows.Forms.PictureBox
        Me.pictureBox10 = New System.Windows.Forms.PictureBox
        Me.pictureBox9 = New System.Windows.Forms.PictureBox
        Me.pictureBox8 = New System.Windows.Forms.PictureBox
        Me.pictureBox7 = New System.Windows.Forms.PictureBox
        Me.label6 = New System.Windows.Forms.Label
        Me.label13 = New System.Windows.Forms.Label
        Me.label10 = New System.Windows.Forms.Label
        Me.cbMM4Ass = New System.Windows.Forms.CheckBox
        Me.label8 = New System.Windows.Forms.Label
        Me.cbMM5Ass = New System.Windows.Forms.CheckBox
        Me.label7 = New System.Windows.Forms.Label
        Me.cbMM6Ass = New System.Windows.Forms.CheckBox
        Me.label5 = New System.Windows.Forms.Label
        Me.cbMM4Obs = New System.Windows.Forms.CheckBox
        Me.cbMM3Ass = New System.Windows.Forms.CheckBox
        Me.cbMM5Obs = New System.Windows.Forms.CheckBox
        Me.cbMM2Ass = New System.Windows.Forms.CheckBox
        Me.cbMM6Obs = New System.Windows.Forms.CheckBox
        Me.cbMM1Ass = New System.Windows.Forms.CheckBox
        Me.cbMM3Obs = New System.Windows.Forms.CheckBox
        Me.cbMM2Obs = New System.Windows.Forms.CheckBox
        Me.cbMM1Obs = New System.Windows.Forms.CheckBox
        Me.pictureBox3 = New System.Windows.Forms.PictureBox
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.pictureBox6 = New System.Windows.Forms.PictureBox
        Me.pictureBox5 = New System.Windows.Forms.PictureBox
        Me.pictureBox4 = New System.Windows.Forms.PictureBox
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.tabAddressData = New System.Windows.Forms.TabPage
        Me.cmbCountrySALB = New System.Windows.Forms.ComboBox
        Me.lblCountrySALB = New System.Windows.Forms.Label
        Me.cmbCountry = New System.Windows.Forms.ComboBox
        Me.lblSALBLevel2 = New System.Windows.Forms.Label
        Me.cmbState = New System.Windows.Forms.ComboBox
        Me.cmbSALBLevel1 = New System.Windows.Forms.ComboBox
        Me.cmbProvince = New System.Windows.Forms.ComboBox
        Me.lblSALBLevel1 = New System.Windows.Forms.Label
        Me.cmbDistrict = New System.Windows.Forms.ComboBox
        Me.cmbSALBLevel2 = New System.Windows.Forms.ComboBox
        Me.txtProvince = New System.Windows.Forms.TextBox
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.txtDistrict = New System.Windows.Forms.TextBox
        Me.lblDistrict = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblProvince = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbMMGraph = New System.Windows.Forms.ToolStripButton
        Me.tabcTabs.SuspendLayout()
        Me.tabpAnthro.SuspendLayout()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel1.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        CType(Me.nudRecordID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWtFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHousehold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCluster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdditionalData.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpMotor.SuspendLayout()
        CType(Me.pbMM3Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMM2Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMM6Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMM5Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMM4Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMM1Rep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAddressData.SuspendLayout()
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabcTabs
        '
        resources.ApplyResources(Me.tabcTabs, "tabcTabs")
        Me.tabcTabs.Controls.Add(Me.tabpAnthro)
        Me.tabcTabs.Controls.Add(Me.tabpMotor)
        Me.tabcTabs.Controls.Add(Me.tabAddressData)
        Me.tabcTabs.Name = "tabcTabs"
        Me.tabcTabs.SelectedIndex = 0
        AddHandler Me.tabcTabs.SelectedIndexChanged, AddressOf Me.tabcTabs_SelectedIndexChanged
        '
        'tabpAnthro
        '
        Me.tabpAnthro.Controls.Add(Me.nudHeight)
        Me.tabpAnthro.Controls.Add(Me.nudWeight)
        Me.tabpAnthro.Controls.Add(Me.panel1)
        Me.tabpAnthro.Controls.Add(Me.groupBox4)
        Me.tabpAnthro.Controls.Add(Me.groupBox3)
        Me.tabpAnthro.Controls.Add(Me.txtNotes)
        Me.tabpAnthro.Controls.Add(Me.nudAge)
        Me.tabpAnthro.Controls.Add(Me.label9)
        Me.tabpAnthro.Controls.Add(Me.grpAdditionalData)
        Me.tabpAnthro.Controls.Add(Me.groupBox2)
        Me.tabpAnthro.Controls.Add(Me.lblBMI)
        Me.tabpAnthro.Controls.Add(Me.lblOedema)
        Me.tabpAnthro.Controls.Add(Me.rbOedemaNo)
        Me.tabpAnthro.Controls.Add(Me.rbOedemaYes)
        Me.tabpAnthro.Controls.Add(Me.lblMeasure)
        Me.tabpAnthro.Controls.Add(Me.label3)
        Me.tabpAnthro.Controls.Add(Me.label14)
        Me.tabpAnthro.Controls.Add(Me.lblInWeight)
        Me.tabpAnthro.Controls.Add(Me.lblInHeight)
        Me.tabpAnthro.Controls.Add(Me.dtpDateOfVisit)
        Me.tabpAnthro.Controls.Add(Me.label1)
        resources.ApplyResources(Me.tabpAnthro, "tabpAnthro")
        Me.tabpAnthro.Name = "tabpAnthro"
        Me.tabpAnthro.UseVisualStyleBackColor = True
        '
        'nudHeight
        '
        Me.nudHeight.DecimalPlaces = 2
        Me.nudHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudHeight.IsNullable = True
        resources.ApplyResources(Me.nudHeight, "nudHeight")
        Me.nudHeight.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHeight.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Value = Nothing
        AddHandler Me.nudHeight.ValueChanged, AddressOf Me.nudHeight_ValueChanged
        '
        'nudWeight
        '
        Me.nudWeight.DecimalPlaces = 2
        Me.nudWeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudWeight.IsNullable = True
        resources.ApplyResources(Me.nudWeight, "nudWeight")
        Me.nudWeight.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudWeight.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudWeight.Name = "nudWeight"
        Me.nudWeight.Value = Nothing
        AddHandler Me.nudWeight.ValueChanged, AddressOf Me.nudWeight_ValueChanged
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.rbRecumbent)
        Me.panel1.Controls.Add(Me.rbStanding)
        resources.ApplyResources(Me.panel1, "panel1")
        Me.panel1.Name = "panel1"
        '
        'rbRecumbent
        '
        resources.ApplyResources(Me.rbRecumbent, "rbRecumbent")
        Me.rbRecumbent.Name = "rbRecumbent"
        Me.rbRecumbent.Tag = "Recumbent"
        Me.rbRecumbent.UseVisualStyleBackColor = True
        AddHandler Me.rbRecumbent.CheckedChanged, AddressOf Me.rbRecumbent_CheckedChanged
        '
        'rbStanding
        '
        resources.ApplyResources(Me.rbStanding, "rbStanding")
        Me.rbStanding.Checked = True
        Me.rbStanding.Name = "rbStanding"
        Me.rbStanding.TabStop = True
        Me.rbStanding.Tag = "Recumbent"
        Me.rbStanding.UseVisualStyleBackColor = True
        AddHandler Me.rbStanding.CheckedChanged, AddressOf Me.rbRecumbent_CheckedChanged
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.lblAge)
        Me.groupBox4.Controls.Add(Me.cbDateIsUnknown)
        Me.groupBox4.Controls.Add(Me.cbDateIsApprox)
        Me.groupBox4.Controls.Add(Me.dtpDateOfBirth)
        Me.groupBox4.Controls.Add(Me.label18)
        resources.ApplyResources(Me.groupBox4, "groupBox4")
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.TabStop = False
        '
        'lblAge
        '
        resources.ApplyResources(Me.lblAge, "lblAge")
        Me.lblAge.Name = "lblAge"
        '
        'cbDateIsUnknown
        '
        resources.ApplyResources(Me.cbDateIsUnknown, "cbDateIsUnknown")
        Me.cbDateIsUnknown.Name = "cbDateIsUnknown"
        Me.cbDateIsUnknown.UseVisualStyleBackColor = True
        AddHandler Me.cbDateIsUnknown.CheckedChanged, AddressOf Me.cbDateIsUnknown_CheckedChanged
        '
        'cbDateIsApprox
        '
        resources.ApplyResources(Me.cbDateIsApprox, "cbDateIsApprox")
        Me.cbDateIsApprox.Name = "cbDateIsApprox"
        Me.cbDateIsApprox.UseVisualStyleBackColor = True
        AddHandler Me.cbDateIsApprox.CheckedChanged, AddressOf Me.cbDateIsApprox_CheckedChanged
        '
        'dtpDateOfBirth
        '
        Me.dtpDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDateOfBirth, "dtpDateOfBirth")
        Me.dtpDateOfBirth.Name = "dtpDateOfBirth"
        AddHandler Me.dtpDateOfBirth.ValueChanged, AddressOf Me.dtpDateOfBirth_ValueChanged
        '
        'label18
        '
        resources.ApplyResources(Me.label18, "label18")
        Me.label18.Name = "label18"
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.rbSexMale)
        Me.groupBox3.Controls.Add(Me.nudRecordID)
        Me.groupBox3.Controls.Add(Me.nudWtFactor)
        Me.groupBox3.Controls.Add(Me.nudHousehold)
        Me.groupBox3.Controls.Add(Me.lblWtFactor)
        Me.groupBox3.Controls.Add(Me.nudTeam)
        Me.groupBox3.Controls.Add(Me.nudCluster)
        Me.groupBox3.Controls.Add(Me.rbSexFemale)
        Me.groupBox3.Controls.Add(Me.label2)
        Me.groupBox3.Controls.Add(Me.txtLastName)
        Me.groupBox3.Controls.Add(Me.label17)
        Me.groupBox3.Controls.Add(Me.lblSex)
        Me.groupBox3.Controls.Add(Me.label16)
        Me.groupBox3.Controls.Add(Me.label11)
        Me.groupBox3.Controls.Add(Me.txtFirstName)
        Me.groupBox3.Controls.Add(Me.label15)
        Me.groupBox3.Controls.Add(Me.label12)
        resources.ApplyResources(Me.groupBox3, "groupBox3")
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.TabStop = False
        '
        'rbSexMale
        '
        resources.ApplyResources(Me.rbSexMale, "rbSexMale")
        Me.rbSexMale.Name = "rbSexMale"
        Me.rbSexMale.TabStop = True
        Me.rbSexMale.UseVisualStyleBackColor = True
        '
        'nudRecordID
        '
        Me.nudRecordID.IsNullable = True
        resources.ApplyResources(Me.nudRecordID, "nudRecordID")
        Me.nudRecordID.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudRecordID.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudRecordID.Name = "nudRecordID"
        Me.nudRecordID.Value = Nothing
        '
        'nudWtFactor
        '
        Me.nudWtFactor.DecimalPlaces = 16
        Me.nudWtFactor.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudWtFactor.IsNullable = False
        resources.ApplyResources(Me.nudWtFactor, "nudWtFactor")
        Me.nudWtFactor.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudWtFactor.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudWtFactor.Name = "nudWtFactor"
        Me.nudWtFactor.Value = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        '
        'nudHousehold
        '
        Me.nudHousehold.IsNullable = True
        resources.ApplyResources(Me.nudHousehold, "nudHousehold")
        Me.nudHousehold.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudHousehold.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudHousehold.Name = "nudHousehold"
        Me.nudHousehold.Value = Nothing
        '
        'lblWtFactor
        '
        resources.ApplyResources(Me.lblWtFactor, "lblWtFactor")
        Me.lblWtFactor.Name = "lblWtFactor"
        '
        'nudTeam
        '
        Me.nudTeam.IsNullable = True
        resources.ApplyResources(Me.nudTeam, "nudTeam")
        Me.nudTeam.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudTeam.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudTeam.Name = "nudTeam"
        Me.nudTeam.Value = Nothing
        '
        'nudCluster
        '
        Me.nudCluster.IsNullable = True
        resources.ApplyResources(Me.nudCluster, "nudCluster")
        Me.nudCluster.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudCluster.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudCluster.Name = "nudCluster"
        Me.nudCluster.Value = Nothing
        '
        'rbSexFemale
        '
        resources.ApplyResources(Me.rbSexFemale, "rbSexFemale")
        Me.rbSexFemale.Checked = True
        Me.rbSexFemale.Name = "rbSexFemale"
        Me.rbSexFemale.TabStop = True
        Me.rbSexFemale.UseVisualStyleBackColor = True
        '
        'label2
        '
        resources.ApplyResources(Me.label2, "label2")
        Me.label2.Name = "label2"
        '
        'txtLastName
        '
        resources.ApplyResources(Me.txtLastName, "txtLastName")
        Me.txtLastName.Name = "txtLastName"
        '
        'label17
        '
        resources.ApplyResources(Me.label17, "label17")
        Me.label17.Name = "label17"
        '
        'lblSex
        '
        resources.ApplyResources(Me.lblSex, "lblSex")
        Me.lblSex.Name = "lblSex"
        '
        'label16
        '
        resources.ApplyResources(Me.label16, "label16")
        Me.label16.Name = "label16"
        '
        'label11
        '
        resources.ApplyResources(Me.label11, "label11")
        Me.label11.Name = "label11"
        '
        'txtFirstName
        '
        resources.ApplyResources(Me.txtFirstName, "txtFirstName")
        Me.txtFirstName.Name = "txtFirstName"
        '
        'label15
        '
        resources.ApplyResources(Me.label15, "label15")
        Me.label15.Name = "label15"
        '
        'label12
        '
        resources.ApplyResources(Me.label12, "label12")
        Me.label12.Name = "label12"
        '
        'txtNotes
        '
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        '
        'nudAge
        '
        Me.nudAge.DecimalPlaces = 2
        Me.nudAge.IsNullable = True
        resources.ApplyResources(Me.nudAge, "nudAge")
        Me.nudAge.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudAge.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudAge.Name = "nudAge"
        Me.nudAge.Value = Nothing
        AddHandler Me.nudAge.ValueChanged, AddressOf Me.dtpDateOfVisit_ValueChanged
        '
        'label9
        '
        resources.ApplyResources(Me.label9, "label9")
        Me.label9.Name = "label9"
        '
        'grpAdditionalData
        '
        resources.ApplyResources(Me.grpAdditionalData, "grpAdditionalData")
        Me.grpAdditionalData.Controls.Add(Me.pnlAdditionalData)
        Me.grpAdditionalData.Name = "grpAdditionalData"
        Me.grpAdditionalData.TabStop = False
        '
        'pnlAdditionalData
        '
        resources.ApplyResources(Me.pnlAdditionalData, "pnlAdditionalData")
        Me.pnlAdditionalData.Name = "pnlAdditionalData"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.lblInSubscapularSf)
        Me.groupBox2.Controls.Add(Me.nudSSF)
        Me.groupBox2.Controls.Add(Me.nudTSF)
        Me.groupBox2.Controls.Add(Me.nudMUAC)
        Me.groupBox2.Controls.Add(Me.nudHC)
        Me.groupBox2.Controls.Add(Me.lblInMuac)
        Me.groupBox2.Controls.Add(Me.lblInHeadCirc)
        Me.groupBox2.Controls.Add(Me.lblInTricepsSf)
        resources.ApplyResources(Me.groupBox2, "groupBox2")
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.TabStop = False
        '
        'lblInSubscapularSf
        '
        resources.ApplyResources(Me.lblInSubscapularSf, "lblInSubscapularSf")
        Me.lblInSubscapularSf.Name = "lblInSubscapularSf"
        '
        'nudSSF
        '
        Me.nudSSF.DecimalPlaces = 2
        Me.nudSSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudSSF.IsNullable = True
        resources.ApplyResources(Me.nudSSF, "nudSSF")
        Me.nudSSF.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudSSF.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudSSF.Name = "nudSSF"
        Me.nudSSF.Value = Nothing
        '
        'nudTSF
        '
        Me.nudTSF.DecimalPlaces = 2
        Me.nudTSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudTSF.IsNullable = True
        resources.ApplyResources(Me.nudTSF, "nudTSF")
        Me.nudTSF.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudTSF.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudTSF.Name = "nudTSF"
        Me.nudTSF.Value = Nothing
        '
        'nudMUAC
        '
        Me.nudMUAC.DecimalPlaces = 2
        Me.nudMUAC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudMUAC.IsNullable = True
        resources.ApplyResources(Me.nudMUAC, "nudMUAC")
        Me.nudMUAC.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudMUAC.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudMUAC.Name = "nudMUAC"
        Me.nudMUAC.Value = Nothing
        '
        'nudHC
        '
        Me.nudHC.DecimalPlaces = 2
        Me.nudHC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudHC.IsNullable = True
        resources.ApplyResources(Me.nudHC, "nudHC")
        Me.nudHC.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHC.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudHC.Name = "nudHC"
        Me.nudHC.Value = Nothing
        '
        'lblInMuac
        '
        resources.ApplyResources(Me.lblInMuac, "lblInMuac")
        Me.lblInMuac.Name = "lblInMuac"
        '
        'lblInHeadCirc
        '
        resources.ApplyResources(Me.lblInHeadCirc, "lblInHeadCirc")
        Me.lblInHeadCirc.Name = "lblInHeadCirc"
        '
        'lblInTricepsSf
        '
        resources.ApplyResources(Me.lblInTricepsSf, "lblInTricepsSf")
        Me.lblInTricepsSf.Name = "lblInTricepsSf"
        '
        'lblBMI
        '
        resources.ApplyResources(Me.lblBMI, "lblBMI")
        Me.lblBMI.Name = "lblBMI"
        '
        'lblOedema
        '
        resources.ApplyResources(Me.lblOedema, "lblOedema")
        Me.lblOedema.Name = "lblOedema"
        '
        'rbOedemaNo
        '
        resources.ApplyResources(Me.rbOedemaNo, "rbOedemaNo")
        Me.rbOedemaNo.Checked = True
        Me.rbOedemaNo.Name = "rbOedemaNo"
        Me.rbOedemaNo.TabStop = True
        Me.rbOedemaNo.UseVisualStyleBackColor = True
        '
        'rbOedemaYes
        '
        resources.ApplyResources(Me.rbOedemaYes, "rbOedemaYes")
        Me.rbOedemaYes.Name = "rbOedemaYes"
        Me.rbOedemaYes.Tag = "Oedema"
        Me.rbOedemaYes.UseVisualStyleBackColor = True
        AddHandler Me.rbOedemaYes.CheckedChanged, AddressOf Me.rbOedemaYes_CheckedChanged
        '
        'lblMeasure
        '
        resources.ApplyResources(Me.lblMeasure, "lblMeasure")
        Me.lblMeasure.Name = "lblMeasure"
        '
        'label3
        '
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'label14
        '
        resources.ApplyResources(Me.label14, "label14")
        Me.label14.Name = "label14"
        '
        'lblInWeight
        '
        resources.ApplyResources(Me.lblInWeight, "lblInWeight")
        Me.lblInWeight.Name = "lblInWeight"
        '
        'lblInHeight
        '
        resources.ApplyResources(Me.lblInHeight, "lblInHeight")
        Me.lblInHeight.Name = "lblInHeight"
        '
        'dtpDateOfVisit
        '
        Me.dtpDateOfVisit.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDateOfVisit, "dtpDateOfVisit")
        Me.dtpDateOfVisit.Name = "dtpDateOfVisit"
        Me.dtpDateOfVisit.Value = Nothing
        AddHandler Me.dtpDateOfVisit.ValueChanged, AddressOf Me.dtpDateOfVisit_ValueChanged
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'tabpMotor
        '
        Me.tabpMotor.Controls.Add(Me.pbMM3Rep)
        Me.tabpMotor.Controls.Add(Me.pbMM2Rep)
        Me.tabpMotor.Controls.Add(Me.pbMM6Rep)
        Me.tabpMotor.Controls.Add(Me.pbMM5Rep)
        Me.tabpMotor.Controls.Add(Me.pbMM4Rep)
        Me.tabpMotor.Controls.Add(Me.pbMM1Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM3Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM2Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM6Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM5Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM4Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM1Rep)
        Me.tabpMotor.Controls.Add(Me.lblMM6Notes)
        Me.tabpMotor.Controls.Add(Me.lblMM5Notes)
        Me.tabpMotor.Controls.Add(Me.lblMM4Notes)
        Me.tabpMotor.Controls.Add(Me.lblMM3Notes)
        Me.tabpMotor.Controls.Add(Me.lblMM2Notes)
        Me.tabpMotor.Controls.Add(Me.lblMM1Notes)
        Me.tabpMotor.Controls.Add(Me.pictureBox12)
        Me.tabpMotor.Controls.Add(Me.pictureBox11)
        Me.tabpMotor.Controls.Add(Me.pictureBox10)
        Me.tabpMotor.Controls.Add(Me.pictureBox9)
        Me.tabpMotor.Controls.Add(Me.pictureBox8)
        Me.tabpMotor.Controls.Add(Me.pictureBox7)
        Me.tabpMotor.Controls.Add(Me.label6)
        Me.tabpMotor.Controls.Add(Me.label13)
        Me.tabpMotor.Controls.Add(Me.label10)
        Me.tabpMotor.Controls.Add(Me.cbMM4Ass)
        Me.tabpMotor.Controls.Add(Me.label8)
        Me.tabpMotor.Controls.Add(Me.cbMM5Ass)
        Me.tabpMotor.Controls.Add(Me.label7)
        Me.tabpMotor.Controls.Add(Me.cbMM6Ass)
        Me.tabpMotor.Controls.Add(Me.label5)
        Me.tabpMotor.Controls.Add(Me.cbMM4Obs)
        Me.tabpMotor.Controls.Add(Me.cbMM3Ass)
        Me.tabpMotor.Controls.Add(Me.cbMM5Obs)
        Me.tabpMotor.Controls.Add(Me.cbMM2Ass)
        Me.tabpMotor.Controls.Add(Me.cbMM6Obs)
        Me.tabpMotor.Controls.Add(Me.cbMM1Ass)
        Me.tabpMotor.Controls.Add(Me.cbMM3Obs)
        Me.tabpMotor.Controls.Add(Me.cbMM2Obs)
        Me.tabpMotor.Controls.Add(Me.cbMM1Obs)
        Me.tabpMotor.Controls.Add(Me.pictureBox3)
        Me.tabpMotor.Controls.Add(Me.pictureBox2)
        Me.tabpMotor.Controls.Add(Me.pictureBox6)
        Me.tabpMotor.Controls.Add(Me.pictureBox5)
        Me.tabpMotor.Controls.Add(Me.pictureBox4)
        Me.tabpMotor.Controls.Add(Me.pictureBox1)
        resources.ApplyResources(Me.tabpMotor, "tabpMotor")
        Me.tabpMotor.Name = "tabpMotor"
        Me.tabpMotor.UseVisualStyleBackColor = True
        '
        'pbMM3Rep
        '
        resources.ApplyResources(Me.pbMM3Rep, "pbMM3Rep")
        Me.pbMM3Rep.Name = "pbMM3Rep"
        Me.pbMM3Rep.TabStop = False
        '
        'pbMM2Rep
        '
        resources.ApplyResources(Me.pbMM2Rep, "pbMM2Rep")
        Me.pbMM2Rep.Name = "pbMM2Rep"
        Me.pbMM2Rep.TabStop = False
        '
        'pbMM6Rep
        '
        resources.ApplyResources(Me.pbMM6Rep, "pbMM6Rep")
        Me.pbMM6Rep.Name = "pbMM6Rep"
        Me.pbMM6Rep.TabStop = False
        '
        'pbMM5Rep
        '
        resources.ApplyResources(Me.pbMM5Rep, "pbMM5Rep")
        Me.pbMM5Rep.Name = "pbMM5Rep"
        Me.pbMM5Rep.TabStop = False
        '
        'pbMM4Rep
        '
        resources.ApplyResources(Me.pbMM4Rep, "pbMM4Rep")
        Me.pbMM4Rep.Name = "pbMM4Rep"
        Me.pbMM4Rep.TabStop = False
        '
        'pbMM1Rep
        '
        resources.ApplyResources(Me.pbMM1Rep, "pbMM1Rep")
        Me.pbMM1Rep.Name = "pbMM1Rep"
        Me.pbMM1Rep.TabStop = False
        '
        'lblMM3Rep
        '
        resources.ApplyResources(Me.lblMM3Rep, "lblMM3Rep")
        Me.lblMM3Rep.Name = "lblMM3Rep"
        '
        'lblMM2Rep
        '
        resources.ApplyResources(Me.lblMM2Rep, "lblMM2Rep")
        Me.lblMM2Rep.Name = "lblMM2Rep"
        '
        'lblMM6Rep
        '
        resources.ApplyResources(Me.lblMM6Rep, "lblMM6Rep")
        Me.lblMM6Rep.Name = "lblMM6Rep"
        '
        'lblMM5Rep
        '
        resources.ApplyResources(Me.lblMM5Rep, "lblMM5Rep")
        Me.lblMM5Rep.Name = "lblMM5Rep"
        '
        'lblMM4Rep
        '
        resources.ApplyResources(Me.lblMM4Rep, "lblMM4Rep")
        Me.lblMM4Rep.Name = "lblMM4Rep"
        '
        'lblMM1Rep
        '
        resources.ApplyResources(Me.lblMM1Rep, "lblMM1Rep")
        Me.lblMM1Rep.Name = "lblMM1Rep"
        '
        'lblMM6Notes
        '
        Me.lblMM6Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM6Notes, "lblMM6Notes")
        Me.lblMM6Notes.Name = "lblMM6Notes"
        '
        'lblMM5Notes
        '
        Me.lblMM5Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM5Notes, "lblMM5Notes")
        Me.lblMM5Notes.Name = "lblMM5Notes"
        '
        'lblMM4Notes
        '
        Me.lblMM4Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM4Notes, "lblMM4Notes")
        Me.lblMM4Notes.Name = "lblMM4Notes"
        '
        'lblMM3Notes
        '
        Me.lblMM3Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM3Notes, "lblMM3Notes")
        Me.lblMM3Notes.Name = "lblMM3Notes"
        '
        'lblMM2Notes
        '
        Me.lblMM2Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM2Notes, "lblMM2Notes")
        Me.lblMM2Notes.Name = "lblMM2Notes"
        '
        'lblMM1Notes
        '
        Me.lblMM1Notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMM1Notes, "lblMM1Notes")
        Me.lblMM1Notes.Name = "lblMM1Notes"
        '
        'pictureBox12
        '
        Me.pictureBox12.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox12, "pictureBox12")
        Me.pictureBox12.Name = "pictureBox12"
        Me.pictureBox12.TabStop = False
        '
        'pictureBox11
        '
        Me.pictureBox11.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox11, "pictureBox11")
        Me.pictureBox11.Name = "pictureBox11"
        Me.pictureBox11.TabStop = False
        '
        'pictureBox10
        '
        Me.pictureBox10.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox10, "pictureBox10")
        Me.pictureBox10.Name = "pictureBox10"
        Me.pictureBox10.TabStop = False
        '
        'pictureBox9
        '
        Me.pictureBox9.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox9, "pictureBox9")
        Me.pictureBox9.Name = "pictureBox9"
        Me.pictureBox9.TabStop = False
        '
        'pictureBox8
        '
        Me.pictureBox8.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox8, "pictureBox8")
        Me.pictureBox8.Name = "pictureBox8"
        Me.pictureBox8.TabStop = False
        '
        'pictureBox7
        '
        Me.pictureBox7.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pictureBox7, "pictureBox7")
        Me.pictureBox7.Name = "pictureBox7"
        Me.pictureBox7.TabStop = False
        '
        'label6
        '
        resources.ApplyResources(Me.label6, "label6")
        Me.label6.Name = "label6"
        '
        'label13
        '
        resources.ApplyResources(Me.label13, "label13")
        Me.label13.Name = "label13"
        '
        'label10
        '
        resources.ApplyResources(Me.label10, "label10")
        Me.label10.Name = "label10"
        '
        'cbMM4Ass
        '
        resources.ApplyResources(Me.cbMM4Ass, "cbMM4Ass")
        Me.cbMM4Ass.Name = "cbMM4Ass"
        Me.cbMM4Ass.UseVisualStyleBackColor = True
        '
        'label8
        '
        resources.ApplyResources(Me.label8, "label8")
        Me.label8.Name = "label8"
        '
        'cbMM5Ass
        '
        resources.ApplyResources(Me.cbMM5Ass, "cbMM5Ass")
        Me.cbMM5Ass.Name = "cbMM5Ass"
        Me.cbMM5Ass.UseVisualStyleBackColor = True
        '
        'label7
        '
        resources.ApplyResources(Me.label7, "label7")
        Me.label7.Name = "label7"
        '
        'cbMM6Ass
        '
        resources.ApplyResources(Me.cbMM6Ass, "cbMM6Ass")
        Me.cbMM6Ass.Name = "cbMM6Ass"
        Me.cbMM6Ass.UseVisualStyleBackColor = True
        '
        'label5
        '
        resources.ApplyResources(Me.label5, "label5")
        Me.label5.Name = "label5"
        '
        'cbMM4Obs
        '
        resources.ApplyResources(Me.cbMM4Obs, "cbMM4Obs")
        Me.cbMM4Obs.Name = "cbMM4Obs"
        Me.cbMM4Obs.UseVisualStyleBackColor = True
        '
        'cbMM3Ass
        '
        resources.ApplyResources(Me.cbMM3Ass, "cbMM3Ass")
        Me.cbMM3Ass.Name = "cbMM3Ass"
        Me.cbMM3Ass.UseVisualStyleBackColor = True
        '
        'cbMM5Obs
        '
        resources.ApplyResources(Me.cbMM5Obs, "cbMM5Obs")
        Me.cbMM5Obs.Name = "cbMM5Obs"
        Me.cbMM5Obs.UseVisualStyleBackColor = True
        '
        'cbMM2Ass
        '
        resources.ApplyResources(Me.cbMM2Ass, "cbMM2Ass")
        Me.cbMM2Ass.Name = "cbMM2Ass"
        Me.cbMM2Ass.UseVisualStyleBackColor = True
        '
        'cbMM6Obs
        '
        resources.ApplyResources(Me.cbMM6Obs, "cbMM6Obs")
        Me.cbMM6Obs.Name = "cbMM6Obs"
        Me.cbMM6Obs.UseVisualStyleBackColor = True
        '
        'cbMM1Ass
        '
        resources.ApplyResources(Me.cbMM1Ass, "cbMM1Ass")
        Me.cbMM1Ass.Name = "cbMM1Ass"
        Me.cbMM1Ass.UseVisualStyleBackColor = True
        '
        'cbMM3Obs
        '
        resources.ApplyResources(Me.cbMM3Obs, "cbMM3Obs")
        Me.cbMM3Obs.Name = "cbMM3Obs"
        Me.cbMM3Obs.UseVisualStyleBackColor = True
        '
        'cbMM2Obs
        '
        resources.ApplyResources(Me.cbMM2Obs, "cbMM2Obs")
        Me.cbMM2Obs.Name = "cbMM2Obs"
        Me.cbMM2Obs.UseVisualStyleBackColor = True
        '
        'cbMM1Obs
        '
        resources.ApplyResources(Me.cbMM1Obs, "cbMM1Obs")
        Me.cbMM1Obs.Name = "cbMM1Obs"
        Me.cbMM1Obs.UseVisualStyleBackColor = True
        '
        'pictureBox3
        '
        Me.pictureBox3.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_HKC
        resources.ApplyResources(Me.pictureBox3, "pictureBox3")
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.TabStop = False
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_SWA
        resources.ApplyResources(Me.pictureBox2, "pictureBox2")
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.TabStop = False
        '
        'pictureBox6
        '
        Me.pictureBox6.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_WA
        resources.ApplyResources(Me.pictureBox6, "pictureBox6")
        Me.pictureBox6.Name = "pictureBox6"
        Me.pictureBox6.TabStop = False
        '
        'pictureBox5
        '
        Me.pictureBox5.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_SA
        resources.ApplyResources(Me.pictureBox5, "pictureBox5")
        Me.pictureBox5.Name = "pictureBox5"
        Me.pictureBox5.TabStop = False
        '
        'pictureBox4
        '
        Me.pictureBox4.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_WWA
        resources.ApplyResources(Me.pictureBox4, "pictureBox4")
        Me.pictureBox4.Name = "pictureBox4"
        Me.pictureBox4.TabStop = False
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = Global.VelleRa.PC.Properties.Resources.Desktop_MM_SWS
        resources.ApplyResources(Me.pictureBox1, "pictureBox1")
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.TabStop = False
        '
        'tabAddressData
        '
        Me.tabAddressData.Controls.Add(Me.cmbCountrySALB)
        Me.tabAddressData.Controls.Add(Me.cmbCountry)
        Me.tabAddressData.Controls.Add(Me.cmbState)
        Me.tabAddressData.Controls.Add(Me.cmbSALBLevel1)
        Me.tabAddressData.Controls.Add(Me.cmbProvince)
        Me.tabAddressData.Controls.Add(Me.cmbDistrict)
        Me.tabAddressData.Controls.Add(Me.cmbSALBLevel2)
        Me.tabAddressData.Controls.Add(Me.txtProvince)
        Me.tabAddressData.Controls.Add(Me.txtCountry)
        Me.tabAddressData.Controls.Add(Me.txtDistrict)
        Me.tabAddressData.Controls.Add(Me.txtState)
        Me.tabAddressData.Controls.Add(Me.lblCountrySALB)
        Me.tabAddressData.Controls.Add(Me.lblSALBLevel2)
        Me.tabAddressData.Controls.Add(Me.lblSALBLevel1)
        Me.tabAddressData.Controls.Add(Me.lblCountry)
        Me.tabAddressData.Controls.Add(Me.lblDistrict)
        Me.tabAddressData.Controls.Add(Me.lblState)
        Me.tabAddressData.Controls.Add(Me.lblProvince)
        resources.ApplyResources(Me.tabAddressData, "tabAddressData")
        Me.tabAddressData.Name = "tabAddressData"
        Me.tabAddressData.UseVisualStyleBackColor = True
        '
        'cmbCountrySALB
        '
        Me.cmbCountrySALB.DisplayMember = "Name"
        Me.cmbCountrySALB.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCountrySALB, "cmbCountrySALB")
        Me.cmbCountrySALB.Name = "cmbCountrySALB"
        Me.cmbCountrySALB.ValueMember = "CountryID"
        AddHandler Me.cmbCountrySALB.SelectedIndexChanged, AddressOf Me.cmbCountry_SelectedIndexChanged
        '
        'lblCountrySALB
        '
        resources.ApplyResources(Me.lblCountrySALB, "lblCountrySALB")
        Me.lblCountrySALB.Name = "lblCountrySALB"
        '
        'cmbCountry
        '
        Me.cmbCountry.DisplayMember = "Name"
        Me.cmbCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCountry, "cmbCountry")
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.ValueMember = "CountryID"
        '
        'lblSALBLevel2
        '
        resources.ApplyResources(Me.lblSALBLevel2, "lblSALBLevel2")
        Me.lblSALBLevel2.Name = "lblSALBLevel2"
        '
        'cmbState
        '
        Me.cmbState.FormattingEnabled = True
        resources.ApplyResources(Me.cmbState, "cmbState")
        Me.cmbState.Name = "cmbState"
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
        'cmbProvince
        '
        Me.cmbProvince.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProvince, "cmbProvince")
        Me.cmbProvince.Name = "cmbProvince"
        '
        'lblSALBLevel1
        '
        resources.ApplyResources(Me.lblSALBLevel1, "lblSALBLevel1")
        Me.lblSALBLevel1.Name = "lblSALBLevel1"
        '
        'cmbDistrict
        '
        Me.cmbDistrict.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDistrict, "cmbDistrict")
        Me.cmbDistrict.Name = "cmbDistrict"
        '
        'cmbSALBLevel2
        '
        Me.cmbSALBLevel2.DisplayMember = "Name"
        Me.cmbSALBLevel2.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSALBLevel2, "cmbSALBLevel2")
        Me.cmbSALBLevel2.Name = "cmbSALBLevel2"
        Me.cmbSALBLevel2.ValueMember = "Level2ID"
        '
        'txtProvince
        '
        resources.ApplyResources(Me.txtProvince, "txtProvince")
        Me.txtProvince.Name = "txtProvince"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.Name = "lblCountry"
        '
        'txtCountry
        '
        resources.ApplyResources(Me.txtCountry, "txtCountry")
        Me.txtCountry.Name = "txtCountry"
        '
        'txtDistrict
        '
        resources.ApplyResources(Me.txtDistrict, "txtDistrict")
        Me.txtDistrict.Name = "txtDistrict"
        '
        'lblDistrict
        '
        resources.ApplyResources(Me.lblDistrict, "lblDistrict")
        Me.lblDistrict.Name = "lblDistrict"
        '
        'lblState
        '
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.Name = "lblState"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'lblProvince
        '
        resources.ApplyResources(Me.lblProvince, "lblProvince")
        Me.lblProvince.Name = "lblProvince"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        AddHandler Me.btnSave.Click, AddressOf Me.btnSave_Click
        '
        'toolStrip1
        '
        Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMMGraph})
        resources.ApplyResources(Me.toolStrip1, "toolStrip1")
        Me.toolStrip1.Name = "toolStrip1"
        '
        'tsbMMGraph
        '
        Me.tsbMMGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMMGraph.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        resources.ApplyResources(Me.tsbMMGraph, "tsbMMGraph")
        Me.tsbMMGraph.Name = "tsbMMGraph"
        AddHandler Me.tsbMMGraph.Click, AddressOf Me.tsbMMGraph_Click
        '
        'NSRecordDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.toolStrip1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabcTabs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NSRecordDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        AddHandler Me.Load, AddressOf Me.NSRecordDialog_Load
        Me.tabcTabs.ResumeLayout(False)
        Me.tabpAnthro.ResumeLayout(False)
        Me.tabpAnthro.PerformLayout()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox3.PerformLayout()
        CType(Me.nudRecordID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWtFactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHousehold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTeam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCluster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdditionalData.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpMotor.ResumeLayout(False)
        CType(Me.pbMM3Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMM2Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMM6Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMM5Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMM4Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMM1Rep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAddressData.ResumeLayout(False)
        Me.tabAddressData.PerformLayout()
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private tabcTabs As System.Windows.Forms.TabControl
    Private tabpAnthro As System.Windows.Forms.TabPage
    Private tabpMotor As System.Windows.Forms.TabPage
    Private dtpDateOfVisit As NullableDateTimePicker
    Private label1 As System.Windows.Forms.Label
    Private btnCancel As System.Windows.Forms.Button
    Private btnSave As System.Windows.Forms.Button
    Private lblBMI As System.Windows.Forms.Label
    Private lblOedema As System.Windows.Forms.Label
    Private rbOedemaNo As System.Windows.Forms.RadioButton
    Private rbOedemaYes As System.Windows.Forms.RadioButton
    Private rbRecumbent As System.Windows.Forms.RadioButton
    Private rbStanding As System.Windows.Forms.RadioButton
    Private lblMeasure As System.Windows.Forms.Label
    Private label14 As System.Windows.Forms.Label
    Private lblInWeight As System.Windows.Forms.Label
    Private lblInHeight As System.Windows.Forms.Label
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private lblInSubscapularSf As System.Windows.Forms.Label
    Private lblInMuac As System.Windows.Forms.Label
    Private lblInHeadCirc As System.Windows.Forms.Label
    Private lblInTricepsSf As System.Windows.Forms.Label
    Private grpAdditionalData As System.Windows.Forms.GroupBox
    Private txtNotes As System.Windows.Forms.TextBox
    Private label9 As System.Windows.Forms.Label
    Private pictureBox1 As System.Windows.Forms.PictureBox
    Private pictureBox3 As System.Windows.Forms.PictureBox
    Private pictureBox2 As System.Windows.Forms.PictureBox
    Private label5 As System.Windows.Forms.Label
    Private pictureBox4 As System.Windows.Forms.PictureBox
    Private pictureBox6 As System.Windows.Forms.PictureBox
    Private pictureBox5 As System.Windows.Forms.PictureBox
    Private cbMM1Ass As System.Windows.Forms.CheckBox
    Private cbMM1Obs As System.Windows.Forms.CheckBox
    Private pictureBox9 As System.Windows.Forms.PictureBox
    Private pictureBox8 As System.Windows.Forms.PictureBox
    Private pictureBox7 As System.Windows.Forms.PictureBox
    Private label8 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private cbMM3Ass As System.Windows.Forms.CheckBox
    Private cbMM2Ass As System.Windows.Forms.CheckBox
    Private cbMM3Obs As System.Windows.Forms.CheckBox
    Private cbMM2Obs As System.Windows.Forms.CheckBox
    Private pictureBox12 As System.Windows.Forms.PictureBox
    Private pictureBox11 As System.Windows.Forms.PictureBox
    Private pictureBox10 As System.Windows.Forms.PictureBox
    Private label6 As System.Windows.Forms.Label
    Private label13 As System.Windows.Forms.Label
    Private label10 As System.Windows.Forms.Label
    Private cbMM4Ass As System.Windows.Forms.CheckBox
    Private cbMM5Ass As System.Windows.Forms.CheckBox
    Private cbMM6Ass As System.Windows.Forms.CheckBox
    Private cbMM4Obs As System.Windows.Forms.CheckBox
    Private cbMM5Obs As System.Windows.Forms.CheckBox
    Private cbMM6Obs As System.Windows.Forms.CheckBox
    Private groupBox3 As System.Windows.Forms.GroupBox
    Private txtLastName As System.Windows.Forms.TextBox
    Private label17 As System.Windows.Forms.Label
    Private label16 As System.Windows.Forms.Label
    Private label11 As System.Windows.Forms.Label
    Private txtFirstName As System.Windows.Forms.TextBox
    Private label15 As System.Windows.Forms.Label
    Private label12 As System.Windows.Forms.Label
    Private groupBox4 As System.Windows.Forms.GroupBox
    Private lblAge As System.Windows.Forms.Label
    Private cbDateIsUnknown As System.Windows.Forms.CheckBox
    Private cbDateIsApprox As System.Windows.Forms.CheckBox
    Private dtpDateOfBirth As System.Windows.Forms.DateTimePicker
    Private label18 As System.Windows.Forms.Label
    Private panel1 As System.Windows.Forms.Panel
    Private pnlAdditionalData As System.Windows.Forms.Panel
    Private rbSexMale As System.Windows.Forms.RadioButton
    Private rbSexFemale As System.Windows.Forms.RadioButton
    Private lblSex As System.Windows.Forms.Label
    Private lblWtFactor As System.Windows.Forms.Label
    Private nudWtFactor As NumericUpDownX
    Private toolStrip1 As System.Windows.Forms.ToolStrip
    Private tsbMMGraph As System.Windows.Forms.ToolStripButton
    Private lblMM1Notes As System.Windows.Forms.Label
    Private lblMM6Notes As System.Windows.Forms.Label
    Private lblMM5Notes As System.Windows.Forms.Label
    Private lblMM4Notes As System.Windows.Forms.Label
    Private lblMM3Notes As System.Windows.Forms.Label
    Private lblMM2Notes As System.Windows.Forms.Label
    Private pbMM1Rep As System.Windows.Forms.PictureBox
    Private lblMM1Rep As System.Windows.Forms.Label
    Private pbMM3Rep As System.Windows.Forms.PictureBox
    Private pbMM2Rep As System.Windows.Forms.PictureBox
    Private lblMM3Rep As System.Windows.Forms.Label
    Private lblMM2Rep As System.Windows.Forms.Label
    Private pbMM6Rep As System.Windows.Forms.PictureBox
    Private pbMM5Rep As System.Windows.Forms.PictureBox
    Private pbMM4Rep As System.Windows.Forms.PictureBox
    Private lblMM6Rep As System.Windows.Forms.Label
    Private lblMM5Rep As System.Windows.Forms.Label
    Private lblMM4Rep As System.Windows.Forms.Label
    Private nudHeight As NumericUpDownX
    Private nudWeight As NumericUpDownX
    Private nudSSF As NumericUpDownX
    Private nudTSF As NumericUpDownX
    Private nudMUAC As NumericUpDownX
    Private nudHC As NumericUpDownX
    Private nudHousehold As NumericUpDownX
    Private nudTeam As NumericUpDownX
    Private nudCluster As NumericUpDownX
    Private nudRecordID As NumericUpDownX
    Private label2 As System.Windows.Forms.Label
    Private nudAge As NumericUpDownX
    Private label3 As System.Windows.Forms.Label
    Private tabAddressData As System.Windows.Forms.TabPage
    Private txtProvince As System.Windows.Forms.TextBox
    Private txtCountry As System.Windows.Forms.TextBox
    Private lblDistrict As System.Windows.Forms.Label
    Private txtState As System.Windows.Forms.TextBox
    Private lblProvince As System.Windows.Forms.Label
    Private lblState As System.Windows.Forms.Label
    Private txtDistrict As System.Windows.Forms.TextBox
    Private lblCountry As System.Windows.Forms.Label
    Private cmbSALBLevel2 As System.Windows.Forms.ComboBox
    Private lblSALBLevel1 As System.Windows.Forms.Label
    Private cmbSALBLevel1 As System.Windows.Forms.ComboBox
    Private lblSALBLevel2 As System.Windows.Forms.Label
    Private cmbCountrySALB As System.Windows.Forms.ComboBox
    Private lblCountrySALB As System.Windows.Forms.Label
    Private cmbCountry As System.Windows.Forms.ComboBox
    Private cmbState As System.Windows.Forms.ComboBox
    Private cmbProvince As System.Windows.Forms.ComboBox
    Private cmbDistrict As System.Windows.Forms.ComboBox
End Class
End Namespace
