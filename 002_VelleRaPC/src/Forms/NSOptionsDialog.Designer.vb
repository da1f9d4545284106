Namespace Forms
	Partial Class NSOptionsDialog
		Inherits VelleRa.PC.Controls.FormX

		Protected Overrides Sub Dispose(disposing As Boolean)
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		Private components As System.ComponentModel.IContainer

		Private Sub InitializeComponent()
			Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(NSOptionsDialog))
			Me.label1 = New System.Windows.Forms.Label()
			Me.rbAnthroMELVADEX = New System.Windows.Forms.RadioButton()
			Me.rbAnthroNCHS = New System.Windows.Forms.RadioButton()
			Me.groupBox1 = New System.Windows.Forms.GroupBox()
			Me.label8 = New System.Windows.Forms.Label()
			Me.label7 = New System.Windows.Forms.Label()
			Me.label6 = New System.Windows.Forms.Label()
			Me.label5 = New System.Windows.Forms.Label()
			Me.label4 = New System.Windows.Forms.Label()
			Me.label3 = New System.Windows.Forms.Label()
			Me.nudAgeGroup6 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup5 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup45 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup4 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup34 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup3 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup23 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup2 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup12 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup1 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup01 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudAgeGroup0 = New VelleRa.PC.Controls.NumericUpDownX()
			Me.gbAutoID = New System.Windows.Forms.GroupBox()
			Me.cbHousehold = New System.Windows.Forms.CheckBox()
			Me.cbID = New System.Windows.Forms.CheckBox()
			Me.cbTeam = New System.Windows.Forms.CheckBox()
			Me.cbCluster = New System.Windows.Forms.CheckBox()
			Me.btnOk = New System.Windows.Forms.Button()
			Me.btnReset = New System.Windows.Forms.Button()
			Me.groupBox2 = New System.Windows.Forms.GroupBox()
			Me.lblSSF4A = New System.Windows.Forms.Label()
			Me.lblTSF4A = New System.Windows.Forms.Label()
			Me.lblMUAC4A = New System.Windows.Forms.Label()
			Me.lblHC4A = New System.Windows.Forms.Label()
			Me.lblBMI4A = New System.Windows.Forms.Label()
			Me.label15 = New System.Windows.Forms.Label()
			Me.label14 = New System.Windows.Forms.Label()
			Me.label13 = New System.Windows.Forms.Label()
			Me.nudW4HMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudW4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.label12 = New System.Windows.Forms.Label()
			Me.nudH4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.label11 = New System.Windows.Forms.Label()
			Me.nudBMI4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.label10 = New System.Windows.Forms.Label()
			Me.nudHC4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.label9 = New System.Windows.Forms.Label()
			Me.nudMUAC4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.label2 = New System.Windows.Forms.Label()
			Me.nudTSF4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.lblH4A = New System.Windows.Forms.Label()
			Me.nudSSF4AMax = New VelleRa.PC.Controls.NumericUpDownX()
			Me.lblW4A = New System.Windows.Forms.Label()
			Me.lblW4H = New System.Windows.Forms.Label()
			Me.nudSSF4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudTSF4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudMUAC4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudHC4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudBMI4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudH4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudW4AMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.nudW4HMin = New VelleRa.PC.Controls.NumericUpDownX()
			Me.gbRef = New System.Windows.Forms.GroupBox()
			Me.cbRefDistrictList = New System.Windows.Forms.CheckBox()
			Me.cbRefProvinceList = New System.Windows.Forms.CheckBox()
			Me.cbRefStateList = New System.Windows.Forms.CheckBox()
			Me.cbRefCountryList = New System.Windows.Forms.CheckBox()
			Me.rbRefUseLists = New System.Windows.Forms.RadioButton()
			Me.rbRefUseSALB = New System.Windows.Forms.RadioButton()
			Me.rbRefDoNotUse = New System.Windows.Forms.RadioButton()
			Me.groupBox1.SuspendLayout()
			CType(Me.nudAgeGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup45, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup34, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup23, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup12, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup01, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudAgeGroup0, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.gbAutoID.SuspendLayout()
			Me.groupBox2.SuspendLayout()
			CType(Me.nudW4HMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudW4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudH4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudBMI4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudHC4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudMUAC4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudTSF4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudSSF4AMax, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudSSF4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudTSF4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudMUAC4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudHC4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudBMI4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudH4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudW4AMin, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.nudW4HMin, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.gbRef.SuspendLayout()
			Me.SuspendLayout()
			' label1
			Me.label1.AccessibleDescription = Nothing
			Me.label1.AccessibleName = Nothing
			resources.ApplyResources(Me.label1, "label1")
			Me.label1.Font = Nothing
			Me.label1.Name = "label1"
			' rbAnthroMELVADEX
			Me.rbAnthroMELVADEX.AccessibleDescription = Nothing
			Me.rbAnthroMELVADEX.AccessibleName = Nothing
			resources.ApplyResources(Me.rbAnthroMELVADEX, "rbAnthroMELVADEX")
			Me.rbAnthroMELVADEX.BackgroundImage = Nothing
			Me.rbAnthroMELVADEX.Checked = True
			Me.rbAnthroMELVADEX.Font = Nothing
			Me.rbAnthroMELVADEX.Name = "rbAnthroMELVADEX"
			Me.rbAnthroMELVADEX.TabStop = True
			Me.rbAnthroMELVADEX.UseVisualStyleBackColor = True
			AddHandler Me.rbAnthroMELVADEX.CheckedChanged, AddressOf Me.rbAnthroMELVADEX_CheckedChanged
			' rbAnthroNCHS
			Me.rbAnthroNCHS.AccessibleDescription = Nothing
			Me.rbAnthroNCHS.AccessibleName = Nothing
			resources.ApplyResources(Me.rbAnthroNCHS, "rbAnthroNCHS")
			Me.rbAnthroNCHS.BackgroundImage = Nothing
			Me.rbAnthroNCHS.Font = Nothing
			Me.rbAnthroNCHS.Name = "rbAnthroNCHS"
			Me.rbAnthroNCHS.UseVisualStyleBackColor = True
			AddHandler Me.rbAnthroNCHS.CheckedChanged, AddressOf Me.rbAnthroNCHS_CheckedChanged
			' groupBox1
			Me.groupBox1.AccessibleDescription = Nothing
			Me.groupBox1.AccessibleName = Nothing
			resources.ApplyResources(Me.groupBox1, "groupBox1")
			Me.groupBox1.BackgroundImage = Nothing
			Me.groupBox1.Controls.Add(Me.label8)
			Me.groupBox1.Controls.Add(Me.label7)
			Me.groupBox1.Controls.Add(Me.label6)
			Me.groupBox1.Controls.Add(Me.label5)
			Me.groupBox1.Controls.Add(Me.label4)
			Me.groupBox1.Controls.Add(Me.label3)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup6)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup5)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup45)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup4)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup34)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup3)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup23)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup2)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup12)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup1)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup01)
			Me.groupBox1.Controls.Add(Me.nudAgeGroup0)
			Me.groupBox1.Font = Nothing
			Me.groupBox1.Name = "groupBox1"
			Me.groupBox1.TabStop = False
			' label8
			Me.label8.AccessibleDescription = Nothing
			Me.label8.AccessibleName = Nothing
			resources.ApplyResources(Me.label8, "label8")
			Me.label8.Font = Nothing
			Me.label8.Name = "label8"
			' label7
			Me.label7.AccessibleDescription = Nothing
			Me.label7.AccessibleName = Nothing
			resources.ApplyResources(Me.label7, "label7")
			Me.label7.Font = Nothing
			Me.label7.Name = "label7"
			' label6
			Me.label6.AccessibleDescription = Nothing
			Me.label6.AccessibleName = Nothing
			resources.ApplyResources(Me.label6, "label6")
			Me.label6.Font = Nothing
			Me.label6.Name = "label6"
			' label5
			Me.label5.AccessibleDescription = Nothing
			Me.label5.AccessibleName = Nothing
			resources.ApplyResources(Me.label5, "label5")
			Me.label5.Font = Nothing
			Me.label5.Name = "label5"
			' label4
			Me.label4.AccessibleDescription = Nothing
			Me.label4.AccessibleName = Nothing
			resources.ApplyResources(Me.label4, "label4")
			Me.label4.Font = Nothing
			Me.label4.Name = "label4"
			' label3
			Me.label3.AccessibleDescription = Nothing
			Me.label3.AccessibleName = Nothing
			resources.ApplyResources(Me.label3, "label3")
			Me.label3.Font = Nothing
			Me.label3.Name = "label3"
			' nudAgeGroup6
			Me.nudAgeGroup6.AccessibleDescription = Nothing
			Me.nudAgeGroup6.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup6, "nudAgeGroup6")
			Me.nudAgeGroup6.Font = Nothing
			Me.nudAgeGroup6.IsNullable = True
			Me.nudAgeGroup6.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup6.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup6.Name = "nudAgeGroup6"
			Me.nudAgeGroup6.Value = Nothing
			AddHandler Me.nudAgeGroup6.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup5
			Me.nudAgeGroup5.AccessibleDescription = Nothing
			Me.nudAgeGroup5.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup5, "nudAgeGroup5")
			Me.nudAgeGroup5.Font = Nothing
			Me.nudAgeGroup5.IsNullable = True
			Me.nudAgeGroup5.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup5.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup5.Name = "nudAgeGroup5"
			Me.nudAgeGroup5.Value = Nothing
			AddHandler Me.nudAgeGroup5.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup5.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup45
			Me.nudAgeGroup45.AccessibleDescription = Nothing
			Me.nudAgeGroup45.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup45, "nudAgeGroup45")
			Me.nudAgeGroup45.Font = Nothing
			Me.nudAgeGroup45.IsNullable = True
			Me.nudAgeGroup45.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup45.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup45.Name = "nudAgeGroup45"
			Me.nudAgeGroup45.TabStop = False
			Me.nudAgeGroup45.Value = Nothing
			' nudAgeGroup4
			Me.nudAgeGroup4.AccessibleDescription = Nothing
			Me.nudAgeGroup4.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup4, "nudAgeGroup4")
			Me.nudAgeGroup4.Font = Nothing
			Me.nudAgeGroup4.IsNullable = True
			Me.nudAgeGroup4.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup4.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup4.Name = "nudAgeGroup4"
			Me.nudAgeGroup4.Value = Nothing
			AddHandler Me.nudAgeGroup4.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup4.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup34
			Me.nudAgeGroup34.AccessibleDescription = Nothing
			Me.nudAgeGroup34.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup34, "nudAgeGroup34")
			Me.nudAgeGroup34.Font = Nothing
			Me.nudAgeGroup34.IsNullable = True
			Me.nudAgeGroup34.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup34.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup34.Name = "nudAgeGroup34"
			Me.nudAgeGroup34.TabStop = False
			Me.nudAgeGroup34.Value = Nothing
			' nudAgeGroup3
			Me.nudAgeGroup3.AccessibleDescription = Nothing
			Me.nudAgeGroup3.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup3, "nudAgeGroup3")
			Me.nudAgeGroup3.Font = Nothing
			Me.nudAgeGroup3.IsNullable = True
			Me.nudAgeGroup3.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup3.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup3.Name = "nudAgeGroup3"
			Me.nudAgeGroup3.Value = Nothing
			AddHandler Me.nudAgeGroup3.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup3.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup23
			Me.nudAgeGroup23.AccessibleDescription = Nothing
			Me.nudAgeGroup23.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup23, "nudAgeGroup23")
			Me.nudAgeGroup23.Font = Nothing
			Me.nudAgeGroup23.IsNullable = True
			Me.nudAgeGroup23.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup23.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup23.Name = "nudAgeGroup23"
			Me.nudAgeGroup23.TabStop = False
			Me.nudAgeGroup23.Value = Nothing
			' nudAgeGroup2
			Me.nudAgeGroup2.AccessibleDescription = Nothing
			Me.nudAgeGroup2.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup2, "nudAgeGroup2")
			Me.nudAgeGroup2.Font = Nothing
			Me.nudAgeGroup2.IsNullable = True
			Me.nudAgeGroup2.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup2.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup2.Name = "nudAgeGroup2"
			Me.nudAgeGroup2.Value = Nothing
			AddHandler Me.nudAgeGroup2.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup2.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup12
			Me.nudAgeGroup12.AccessibleDescription = Nothing
			Me.nudAgeGroup12.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup12, "nudAgeGroup12")
			Me.nudAgeGroup12.Font = Nothing
			Me.nudAgeGroup12.IsNullable = True
			Me.nudAgeGroup12.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup12.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup12.Name = "nudAgeGroup12"
			Me.nudAgeGroup12.TabStop = False
			Me.nudAgeGroup12.Value = Nothing
			' nudAgeGroup1
			Me.nudAgeGroup1.AccessibleDescription = Nothing
			Me.nudAgeGroup1.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup1, "nudAgeGroup1")
			Me.nudAgeGroup1.Font = Nothing
			Me.nudAgeGroup1.IsNullable = True
			Me.nudAgeGroup1.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup1.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup1.Name = "nudAgeGroup1"
			Me.nudAgeGroup1.Value = Nothing
			AddHandler Me.nudAgeGroup1.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup1.Leave, AddressOf Me.nudAge_GroupLeave
			' nudAgeGroup01
			Me.nudAgeGroup01.AccessibleDescription = Nothing
			Me.nudAgeGroup01.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup01, "nudAgeGroup01")
			Me.nudAgeGroup01.Font = Nothing
			Me.nudAgeGroup01.IsNullable = True
			Me.nudAgeGroup01.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup01.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup01.Name = "nudAgeGroup01"
			Me.nudAgeGroup01.TabStop = False
			Me.nudAgeGroup01.Value = Nothing
			' nudAgeGroup0
			Me.nudAgeGroup0.AccessibleDescription = Nothing
			Me.nudAgeGroup0.AccessibleName = Nothing
			resources.ApplyResources(Me.nudAgeGroup0, "nudAgeGroup0")
			Me.nudAgeGroup0.Font = Nothing
			Me.nudAgeGroup0.IsNullable = True
			Me.nudAgeGroup0.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
			Me.nudAgeGroup0.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
			Me.nudAgeGroup0.Name = "nudAgeGroup0"
			Me.nudAgeGroup0.Value = Nothing
			AddHandler Me.nudAgeGroup0.ValueChanged, AddressOf Me.nudAgeGroup_ValueChanged
			AddHandler Me.nudAgeGroup0.Leave, AddressOf Me.nudAge_GroupLeave
			' gbAutoID
			Me.gbAutoID.AccessibleDescription = Nothing
			Me.gbAutoID.AccessibleName = Nothing
			resources.ApplyResources(Me.gbAutoID, "gbAutoID")
			Me.gbAutoID.BackgroundImage = Nothing
			Me.gbAutoID.Controls.Add(Me.cbHousehold)
			Me.gbAutoID.Controls.Add(Me.cbID)
			Me.gbAutoID.Controls.Add(Me.cbTeam)
			Me.gbAutoID.Controls.Add(Me.cbCluster)
			Me.gbAutoID.Font = Nothing
			Me.gbAutoID.Name = "gbAutoID"
			Me.gbAutoID.TabStop = False
			' cbHousehold
			Me.cbHousehold.AccessibleDescription = Nothing
			Me.cbHousehold.AccessibleName = Nothing
			resources.ApplyResources(Me.cbHousehold, "cbHousehold")
			Me.cbHousehold.BackgroundImage = Nothing
			Me.cbHousehold.Font = Nothing
			Me.cbHousehold.Name = "cbHousehold"
			Me.cbHousehold.UseVisualStyleBackColor = True
			AddHandler Me.cbHousehold.CheckedChanged, AddressOf Me.cbHousehold_CheckedChanged
			' cbID
			Me.cbID.AccessibleDescription = Nothing
			Me.cbID.AccessibleName = Nothing
			resources.ApplyResources(Me.cbID, "cbID")
			Me.cbID.BackgroundImage = Nothing
			Me.cbID.Font = Nothing
			Me.cbID.Name = "cbID"
			Me.cbID.UseVisualStyleBackColor = True
			AddHandler Me.cbID.CheckedChanged, AddressOf Me.cbID_CheckedChanged
			' cbTeam
			Me.cbTeam.AccessibleDescription = Nothing
			Me.cbTeam.AccessibleName = Nothing
			resources.ApplyResources(Me.cbTeam, "cbTeam")
			Me.cbTeam.BackColor = System.Drawing.SystemColors.Control
			Me.cbTeam.BackgroundImage = Nothing
			Me.cbTeam.Font = Nothing
			Me.cbTeam.Name = "cbTeam"
			Me.cbTeam.UseVisualStyleBackColor = False
			AddHandler Me.cbTeam.CheckedChanged, AddressOf Me.cbTeam_CheckedChanged
			' cbCluster
			Me.cbCluster.AccessibleDescription = Nothing
			Me.cbCluster.AccessibleName = Nothing
			resources.ApplyResources(Me.cbCluster, "cbCluster")
			Me.cbCluster.BackgroundImage = Nothing
			Me.cbCluster.Checked = True
			Me.cbCluster.CheckState = System.Windows.Forms.CheckState.Checked
			Me.cbCluster.Font = Nothing
			Me.cbCluster.Name = "cbCluster"
			Me.cbCluster.UseVisualStyleBackColor = True
			AddHandler Me.cbCluster.CheckedChanged, AddressOf Me.cbCluster_CheckedChanged
			' btnOk
			Me.btnOk.AccessibleDescription = Nothing
			Me.btnOk.AccessibleName = Nothing
			resources.ApplyResources(Me.btnOk, "btnOk")
			Me.btnOk.BackgroundImage = Nothing
			Me.btnOk.Font = Nothing
			Me.btnOk.Name = "btnOk"
			Me.btnOk.UseVisualStyleBackColor = True
			AddHandler Me.btnOk.Click, AddressOf Me.btnOk_Click
			' btnReset
			Me.btnReset.AccessibleDescription = Nothing
			Me.btnReset.AccessibleName = Nothing
			resources.ApplyResources(Me.btnReset, "btnReset")
			Me.btnReset.BackgroundImage = Nothing
			Me.btnReset.Font = Nothing
			Me.btnReset.Name = "btnReset"
			Me.btnReset.UseVisualStyleBackColor = True
			AddHandler Me.btnReset.Click, AddressOf Me.btnReset_Click
			' groupBox2
			Me.groupBox2.AccessibleDescription = Nothing
			Me.groupBox2.AccessibleName = Nothing
			resources.ApplyResources(Me.groupBox2, "groupBox2")
			Me.groupBox2.BackgroundImage = Nothing
			Me.groupBox2.Controls.Add(Me.lblSSF4A)
			Me.groupBox2.Controls.Add(Me.lblTSF4A)
			Me.groupBox2.Controls.Add(Me.lblMUAC4A)
			Me.groupBox2.Controls.Add(Me.lblHC4A)
			Me.groupBox2.Controls.Add(Me.lblBMI4A)
			Me.groupBox2.Controls.Add(Me.label15)
			Me.groupBox2.Controls.Add(Me.label14)
			Me.groupBox2.Controls.Add(Me.label13)
			Me.groupBox2.Controls.Add(Me.nudW4HMax)
			Me.groupBox2.Controls.Add(Me.nudW4AMax)
			Me.groupBox2.Controls.Add(Me.label12)
			Me.groupBox2.Controls.Add(Me.nudH4AMax)
			Me.groupBox2.Controls.Add(Me.label11)
			Me.groupBox2.Controls.Add(Me.nudBMI4AMax)
			Me.groupBox2.Controls.Add(Me.label10)
			Me.groupBox2.Controls.Add(Me.nudHC4AMax)
			Me.groupBox2.Controls.Add(Me.label9)
			Me.groupBox2.Controls.Add(Me.nudMUAC4AMax)
			Me.groupBox2.Controls.Add(Me.label2)
			Me.groupBox2.Controls.Add(Me.nudTSF4AMax)
			Me.groupBox2.Controls.Add(Me.lblH4A)
			Me.groupBox2.Controls.Add(Me.nudSSF4AMax)
			Me.groupBox2.Controls.Add(Me.lblW4A)
			Me.groupBox2.Controls.Add(Me.lblW4H)
			Me.groupBox2.Controls.Add(Me.nudSSF4AMin)
			Me.groupBox2.Controls.Add(Me.nudTSF4AMin)
			Me.groupBox2.Controls.Add(Me.nudMUAC4AMin)
			Me.groupBox2.Controls.Add(Me.nudHC4AMin)
			Me.groupBox2.Controls.Add(Me.nudBMI4AMin)
			Me.groupBox2.Controls.Add(Me.nudH4AMin)
			Me.groupBox2.Controls.Add(Me.nudW4AMin)
			Me.groupBox2.Controls.Add(Me.nudW4HMin)
			Me.groupBox2.Font = Nothing
			Me.groupBox2.Name = "groupBox2"
			Me.groupBox2.TabStop = False
			' lblSSF4A
			Me.lblSSF4A.AccessibleDescription = Nothing
			Me.lblSSF4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblSSF4A, "lblSSF4A")
			Me.lblSSF4A.Font = Nothing
			Me.lblSSF4A.Name = "lblSSF4A"
			' lblTSF4A
			Me.lblTSF4A.AccessibleDescription = Nothing
			Me.lblTSF4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblTSF4A, "lblTSF4A")
			Me.lblTSF4A.Font = Nothing
			Me.lblTSF4A.Name = "lblTSF4A"
			' lblMUAC4A
			Me.lblMUAC4A.AccessibleDescription = Nothing
			Me.lblMUAC4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblMUAC4A, "lblMUAC4A")
			Me.lblMUAC4A.Font = Nothing
			Me.lblMUAC4A.Name = "lblMUAC4A"
			' lblHC4A
			Me.lblHC4A.AccessibleDescription = Nothing
			Me.lblHC4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblHC4A, "lblHC4A")
			Me.lblHC4A.Font = Nothing
			Me.lblHC4A.Name = "lblHC4A"
			' lblBMI4A
			Me.lblBMI4A.AccessibleDescription = Nothing
			Me.lblBMI4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblBMI4A, "lblBMI4A")
			Me.lblBMI4A.Font = Nothing
			Me.lblBMI4A.Name = "lblBMI4A"
			' label15
			Me.label15.AccessibleDescription = Nothing
			Me.label15.AccessibleName = Nothing
			resources.ApplyResources(Me.label15, "label15")
			Me.label15.Font = Nothing
			Me.label15.Name = "label15"
			' label14
			Me.label14.AccessibleDescription = Nothing
			Me.label14.AccessibleName = Nothing
			resources.ApplyResources(Me.label14, "label14")
			Me.label14.Font = Nothing
			Me.label14.Name = "label14"
			' label13
			Me.label13.AccessibleDescription = Nothing
			Me.label13.AccessibleName = Nothing
			resources.ApplyResources(Me.label13, "label13")
			Me.label13.Font = Nothing
			Me.label13.Name = "label13"
			' nudW4HMax
			Me.nudW4HMax.AccessibleDescription = Nothing
			Me.nudW4HMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudW4HMax, "nudW4HMax")
			Me.nudW4HMax.DecimalPlaces = 1
			Me.nudW4HMax.Font = Nothing
			Me.nudW4HMax.IsNullable = False
			Me.nudW4HMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudW4HMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudW4HMax.Name = "nudW4HMax"
			Me.nudW4HMax.TabStop = False
			Me.nudW4HMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudW4HMax.ValueChanged, AddressOf Me.nudW4HMax_ValueChanged
			' nudW4AMax
			Me.nudW4AMax.AccessibleDescription = Nothing
			Me.nudW4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudW4AMax, "nudW4AMax")
			Me.nudW4AMax.DecimalPlaces = 1
			Me.nudW4AMax.Font = Nothing
			Me.nudW4AMax.IsNullable = False
			Me.nudW4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudW4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudW4AMax.Name = "nudW4AMax"
			Me.nudW4AMax.TabStop = False
			Me.nudW4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudW4AMax.ValueChanged, AddressOf Me.nudW4AMax_ValueChanged
			' label12
			Me.label12.AccessibleDescription = Nothing
			Me.label12.AccessibleName = Nothing
			resources.ApplyResources(Me.label12, "label12")
			Me.label12.Font = Nothing
			Me.label12.Name = "label12"
			' nudH4AMax
			Me.nudH4AMax.AccessibleDescription = Nothing
			Me.nudH4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudH4AMax, "nudH4AMax")
			Me.nudH4AMax.DecimalPlaces = 1
			Me.nudH4AMax.Font = Nothing
			Me.nudH4AMax.IsNullable = False
			Me.nudH4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudH4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudH4AMax.Name = "nudH4AMax"
			Me.nudH4AMax.TabStop = False
			Me.nudH4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudH4AMax.ValueChanged, AddressOf Me.nudH4AMax_ValueChanged
			' label11
			Me.label11.AccessibleDescription = Nothing
			Me.label11.AccessibleName = Nothing
			resources.ApplyResources(Me.label11, "label11")
			Me.label11.Font = Nothing
			Me.label11.Name = "label11"
			' nudBMI4AMax
			Me.nudBMI4AMax.AccessibleDescription = Nothing
			Me.nudBMI4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudBMI4AMax, "nudBMI4AMax")
			Me.nudBMI4AMax.DecimalPlaces = 1
			Me.nudBMI4AMax.Font = Nothing
			Me.nudBMI4AMax.IsNullable = False
			Me.nudBMI4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudBMI4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudBMI4AMax.Name = "nudBMI4AMax"
			Me.nudBMI4AMax.TabStop = False
			Me.nudBMI4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudBMI4AMax.ValueChanged, AddressOf Me.nudBMI4AMax_ValueChanged
			' label10
			Me.label10.AccessibleDescription = Nothing
			Me.label10.AccessibleName = Nothing
			resources.ApplyResources(Me.label10, "label10")
			Me.label10.Font = Nothing
			Me.label10.Name = "label10"
			' nudHC4AMax
			Me.nudHC4AMax.AccessibleDescription = Nothing
			Me.nudHC4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudHC4AMax, "nudHC4AMax")
			Me.nudHC4AMax.DecimalPlaces = 1
			Me.nudHC4AMax.Font = Nothing
			Me.nudHC4AMax.IsNullable = False
			Me.nudHC4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudHC4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudHC4AMax.Name = "nudHC4AMax"
			Me.nudHC4AMax.TabStop = False
			Me.nudHC4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudHC4AMax.ValueChanged, AddressOf Me.nudHC4AMax_ValueChanged
			' label9
			Me.label9.AccessibleDescription = Nothing
			Me.label9.AccessibleName = Nothing
			resources.ApplyResources(Me.label9, "label9")
			Me.label9.Font = Nothing
			Me.label9.Name = "label9"
			' nudMUAC4AMax
			Me.nudMUAC4AMax.AccessibleDescription = Nothing
			Me.nudMUAC4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudMUAC4AMax, "nudMUAC4AMax")
			Me.nudMUAC4AMax.DecimalPlaces = 1
			Me.nudMUAC4AMax.Font = Nothing
			Me.nudMUAC4AMax.IsNullable = False
			Me.nudMUAC4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudMUAC4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudMUAC4AMax.Name = "nudMUAC4AMax"
			Me.nudMUAC4AMax.TabStop = False
			Me.nudMUAC4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudMUAC4AMax.ValueChanged, AddressOf Me.nudMUAC4AMax_ValueChanged
			' label2
			Me.label2.AccessibleDescription = Nothing
			Me.label2.AccessibleName = Nothing
			resources.ApplyResources(Me.label2, "label2")
			Me.label2.Font = Nothing
			Me.label2.Name = "label2"
			' nudTSF4AMax
			Me.nudTSF4AMax.AccessibleDescription = Nothing
			Me.nudTSF4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudTSF4AMax, "nudTSF4AMax")
			Me.nudTSF4AMax.DecimalPlaces = 1
			Me.nudTSF4AMax.Font = Nothing
			Me.nudTSF4AMax.IsNullable = False
			Me.nudTSF4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudTSF4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudTSF4AMax.Name = "nudTSF4AMax"
			Me.nudTSF4AMax.TabStop = False
			Me.nudTSF4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudTSF4AMax.ValueChanged, AddressOf Me.nudTSF4AMax_ValueChanged
			' lblH4A
			Me.lblH4A.AccessibleDescription = Nothing
			Me.lblH4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblH4A, "lblH4A")
			Me.lblH4A.Font = Nothing
			Me.lblH4A.Name = "lblH4A"
			' nudSSF4AMax
			Me.nudSSF4AMax.AccessibleDescription = Nothing
			Me.nudSSF4AMax.AccessibleName = Nothing
			resources.ApplyResources(Me.nudSSF4AMax, "nudSSF4AMax")
			Me.nudSSF4AMax.DecimalPlaces = 1
			Me.nudSSF4AMax.Font = Nothing
			Me.nudSSF4AMax.IsNullable = False
			Me.nudSSF4AMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudSSF4AMax.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudSSF4AMax.Name = "nudSSF4AMax"
			Me.nudSSF4AMax.TabStop = False
			Me.nudSSF4AMax.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudSSF4AMax.ValueChanged, AddressOf Me.nudSSF4AMax_ValueChanged
			' lblW4A
			Me.lblW4A.AccessibleDescription = Nothing
			Me.lblW4A.AccessibleName = Nothing
			resources.ApplyResources(Me.lblW4A, "lblW4A")
			Me.lblW4A.Font = Nothing
			Me.lblW4A.Name = "lblW4A"
			' lblW4H
			Me.lblW4H.AccessibleDescription = Nothing
			Me.lblW4H.AccessibleName = Nothing
			resources.ApplyResources(Me.lblW4H, "lblW4H")
			Me.lblW4H.Font = Nothing
			Me.lblW4H.Name = "lblW4H"
			' nudSSF4AMin
			Me.nudSSF4AMin.AccessibleDescription = Nothing
			Me.nudSSF4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudSSF4AMin, "nudSSF4AMin")
			Me.nudSSF4AMin.DecimalPlaces = 1
			Me.nudSSF4AMin.Font = Nothing
			Me.nudSSF4AMin.IsNullable = False
			Me.nudSSF4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudSSF4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudSSF4AMin.Name = "nudSSF4AMin"
			Me.nudSSF4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudSSF4AMin.ValueChanged, AddressOf Me.nudSSF4AMin_ValueChanged
			' nudTSF4AMin
			Me.nudTSF4AMin.AccessibleDescription = Nothing
			Me.nudTSF4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudTSF4AMin, "nudTSF4AMin")
			Me.nudTSF4AMin.DecimalPlaces = 1
			Me.nudTSF4AMin.Font = Nothing
			Me.nudTSF4AMin.IsNullable = False
			Me.nudTSF4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudTSF4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudTSF4AMin.Name = "nudTSF4AMin"
			Me.nudTSF4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudTSF4AMin.ValueChanged, AddressOf Me.nudTSF4AMin_ValueChanged
			' nudMUAC4AMin
			Me.nudMUAC4AMin.AccessibleDescription = Nothing
			Me.nudMUAC4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudMUAC4AMin, "nudMUAC4AMin")
			Me.nudMUAC4AMin.DecimalPlaces = 1
			Me.nudMUAC4AMin.Font = Nothing
			Me.nudMUAC4AMin.IsNullable = False
			Me.nudMUAC4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudMUAC4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudMUAC4AMin.Name = "nudMUAC4AMin"
			Me.nudMUAC4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudMUAC4AMin.ValueChanged, AddressOf Me.nudMUAC4AMin_ValueChanged
			' nudHC4AMin
			Me.nudHC4AMin.AccessibleDescription = Nothing
			Me.nudHC4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudHC4AMin, "nudHC4AMin")
			Me.nudHC4AMin.DecimalPlaces = 1
			Me.nudHC4AMin.Font = Nothing
			Me.nudHC4AMin.IsNullable = False
			Me.nudHC4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudHC4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudHC4AMin.Name = "nudHC4AMin"
			Me.nudHC4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudHC4AMin.ValueChanged, AddressOf Me.nudHC4AMin_ValueChanged
			' nudBMI4AMin
			Me.nudBMI4AMin.AccessibleDescription = Nothing
			Me.nudBMI4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudBMI4AMin, "nudBMI4AMin")
			Me.nudBMI4AMin.DecimalPlaces = 1
			Me.nudBMI4AMin.Font = Nothing
			Me.nudBMI4AMin.IsNullable = False
			Me.nudBMI4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudBMI4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudBMI4AMin.Name = "nudBMI4AMin"
			Me.nudBMI4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudBMI4AMin.ValueChanged, AddressOf Me.nudBMI4AMin_ValueChanged
			' nudH4AMin
			Me.nudH4AMin.AccessibleDescription = Nothing
			Me.nudH4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudH4AMin, "nudH4AMin")
			Me.nudH4AMin.DecimalPlaces = 1
			Me.nudH4AMin.Font = Nothing
			Me.nudH4AMin.IsNullable = False
			Me.nudH4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudH4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudH4AMin.Name = "nudH4AMin"
			Me.nudH4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudH4AMin.ValueChanged, AddressOf Me.nudH4AMin_ValueChanged
			' nudW4AMin
			Me.nudW4AMin.AccessibleDescription = Nothing
			Me.nudW4AMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudW4AMin, "nudW4AMin")
			Me.nudW4AMin.DecimalPlaces = 1
			Me.nudW4AMin.Font = Nothing
			Me.nudW4AMin.IsNullable = False
			Me.nudW4AMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudW4AMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudW4AMin.Name = "nudW4AMin"
			Me.nudW4AMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudW4AMin.ValueChanged, AddressOf Me.nudW4AMin_ValueChanged
			' nudW4HMin
			Me.nudW4HMin.AccessibleDescription = Nothing
			Me.nudW4HMin.AccessibleName = Nothing
			resources.ApplyResources(Me.nudW4HMin, "nudW4HMin")
			Me.nudW4HMin.DecimalPlaces = 1
			Me.nudW4HMin.Font = Nothing
			Me.nudW4HMin.IsNullable = False
			Me.nudW4HMin.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
			Me.nudW4HMin.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
			Me.nudW4HMin.Name = "nudW4HMin"
			Me.nudW4HMin.Value = New Decimal(New Integer() {99, 0, 0, -2147483648})
			AddHandler Me.nudW4HMin.ValueChanged, AddressOf Me.nudW4HMin_ValueChanged
			' gbRef
			Me.gbRef.AccessibleDescription = Nothing
			Me.gbRef.AccessibleName = Nothing
			resources.ApplyResources(Me.gbRef, "gbRef")
			Me.gbRef.BackgroundImage = Nothing
			Me.gbRef.Controls.Add(Me.cbRefDistrictList)
			Me.gbRef.Controls.Add(Me.cbRefProvinceList)
			Me.gbRef.Controls.Add(Me.cbRefStateList)
			Me.gbRef.Controls.Add(Me.cbRefCountryList)
			Me.gbRef.Controls.Add(Me.rbRefUseLists)
			Me.gbRef.Controls.Add(Me.rbRefUseSALB)
			Me.gbRef.Controls.Add(Me.rbRefDoNotUse)
			Me.gbRef.Font = Nothing
			Me.gbRef.Name = "gbRef"
			Me.gbRef.TabStop = False
			' cbRefDistrictList
			Me.cbRefDistrictList.AccessibleDescription = Nothing
			Me.cbRefDistrictList.AccessibleName = Nothing
			resources.ApplyResources(Me.cbRefDistrictList, "cbRefDistrictList")
			Me.cbRefDistrictList.BackgroundImage = Nothing
			Me.cbRefDistrictList.Font = Nothing
			Me.cbRefDistrictList.Name = "cbRefDistrictList"
			Me.cbRefDistrictList.UseVisualStyleBackColor = True
			' cbRefProvinceList
			Me.cbRefProvinceList.AccessibleDescription = Nothing
			Me.cbRefProvinceList.AccessibleName = Nothing
			resources.ApplyResources(Me.cbRefProvinceList, "cbRefProvinceList")
			Me.cbRefProvinceList.BackgroundImage = Nothing
			Me.cbRefProvinceList.Font = Nothing
			Me.cbRefProvinceList.Name = "cbRefProvinceList"
			Me.cbRefProvinceList.UseVisualStyleBackColor = True
			' cbRefStateList
			Me.cbRefStateList.AccessibleDescription = Nothing
			Me.cbRefStateList.AccessibleName = Nothing
			resources.ApplyResources(Me.cbRefStateList, "cbRefStateList")
			Me.cbRefStateList.BackgroundImage = Nothing
			Me.cbRefStateList.Font = Nothing
			Me.cbRefStateList.Name = "cbRefStateList"
			Me.cbRefStateList.UseVisualStyleBackColor = True
			' cbRefCountryList
			Me.cbRefCountryList.AccessibleDescription = Nothing
			Me.cbRefCountryList.AccessibleName = Nothing
			resources.ApplyResources(Me.cbRefCountryList, "cbRefCountryList")
			Me.cbRefCountryList.BackgroundImage = Nothing
			Me.cbRefCountryList.Font = Nothing
			Me.cbRefCountryList.Name = "cbRefCountryList"
			Me.cbRefCountryList.UseVisualStyleBackColor = True
			' rbRefUseLists
			Me.rbRefUseLists.AccessibleDescription = Nothing
			Me.rbRefUseLists.AccessibleName = Nothing
			resources.ApplyResources(Me.rbRefUseLists, "rbRefUseLists")
			Me.rbRefUseLists.BackgroundImage = Nothing
			Me.rbRefUseLists.Font = Nothing
			Me.rbRefUseLists.Name = "rbRefUseLists"
			Me.rbRefUseLists.UseVisualStyleBackColor = True
			AddHandler Me.rbRefUseLists.CheckedChanged, AddressOf Me.rbRefData_CheckedChanged
			' rbRefUseSALB
			Me.rbRefUseSALB.AccessibleDescription = Nothing
			Me.rbRefUseSALB.AccessibleName = Nothing
			resources.ApplyResources(Me.rbRefUseSALB, "rbRefUseSALB")
			Me.rbRefUseSALB.BackgroundImage = Nothing
			Me.rbRefUseSALB.Font = Nothing
			Me.rbRefUseSALB.Name = "rbRefUseSALB"
			Me.rbRefUseSALB.UseVisualStyleBackColor = True
			AddHandler Me.rbRefUseSALB.CheckedChanged, AddressOf Me.rbRefData_CheckedChanged
			' rbRefDoNotUse
			Me.rbRefDoNotUse.AccessibleDescription = Nothing
			Me.rbRefDoNotUse.AccessibleName = Nothing
			resources.ApplyResources(Me.rbRefDoNotUse, "rbRefDoNotUse")
			Me.rbRefDoNotUse.BackgroundImage = Nothing
			Me.rbRefDoNotUse.Checked = True
			Me.rbRefDoNotUse.Font = Nothing
			Me.rbRefDoNotUse.Name = "rbRefDoNotUse"
			Me.rbRefDoNotUse.TabStop = True
			Me.rbRefDoNotUse.UseVisualStyleBackColor = True
			AddHandler Me.rbRefDoNotUse.CheckedChanged, AddressOf Me.rbRefData_CheckedChanged
			' NSOptionsDialog
			Me.AccessibleDescription = Nothing
			Me.AccessibleName = Nothing
			resources.ApplyResources(Me, "$this")
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
			Me.BackgroundImage = Nothing
			Me.Controls.Add(Me.gbRef)
			Me.Controls.Add(Me.groupBox2)
			Me.Controls.Add(Me.btnReset)
			Me.Controls.Add(Me.btnOk)
			Me.Controls.Add(Me.gbAutoID)
			Me.Controls.Add(Me.groupBox1)
			Me.Controls.Add(Me.rbAnthroNCHS)
			Me.Controls.Add(Me.rbAnthroMELVADEX)
			Me.Controls.Add(Me.label1)
			Me.Font = Nothing
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
			Me.Icon = Nothing
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "NSOptionsDialog"
			Me.ShowIcon = False
			Me.ShowInTaskbar = False
			AddHandler Me.Load, AddressOf Me.NSOptionsDialog_Load
			Me.groupBox1.ResumeLayout(False)
			CType(Me.nudAgeGroup6, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup5, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup45, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup4, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup34, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup3, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup23, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup2, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup12, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup1, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup01, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudAgeGroup0, System.ComponentModel.ISupportInitialize).EndInit()
			Me.gbAutoID.ResumeLayout(False)
			Me.gbAutoID.PerformLayout()
			Me.groupBox2.ResumeLayout(False)
			CType(Me.nudW4HMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudW4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudH4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudBMI4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudHC4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudMUAC4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudTSF4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudSSF4AMax, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudSSF4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudTSF4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudMUAC4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudHC4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudBMI4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudH4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudW4AMin, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.nudW4HMin, System.ComponentModel.ISupportInitialize).EndInit()
			Me.gbRef.ResumeLayout(False)
			Me.gbRef.PerformLayout()
			Me.ResumeLayout(False)
			Me.PerformLayout()

		End Sub

		Private label1 As System.Windows.Forms.Label
		Private rbAnthroMELVADEX As System.Windows.Forms.RadioButton
		Private rbAnthroNCHS As System.Windows.Forms.RadioButton
		Private groupBox1 As System.Windows.Forms.GroupBox
		Private label8 As System.Windows.Forms.Label
		Private label7 As System.Windows.Forms.Label
		Private label6 As System.Windows.Forms.Label
		Private label5 As System.Windows.Forms.Label
		Private label4 As System.Windows.Forms.Label
		Private label3 As System.Windows.Forms.Label
		Private nudAgeGroup6 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup5 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup45 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup4 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup34 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup3 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup23 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup2 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup12 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup1 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup01 As VelleRa.PC.Controls.NumericUpDownX
		Private nudAgeGroup0 As VelleRa.PC.Controls.NumericUpDownX
		Private gbAutoID As System.Windows.Forms.GroupBox
		Private cbHousehold As System.Windows.Forms.CheckBox
		Private cbID As System.Windows.Forms.CheckBox
		Private cbTeam As System.Windows.Forms.CheckBox
		Private cbCluster As System.Windows.Forms.CheckBox
		Private btnOk As System.Windows.Forms.Button
		Private btnReset As System.Windows.Forms.Button
		Private groupBox2 As System.Windows.Forms.GroupBox
		Private lblW4H As System.Windows.Forms.Label
		Private lblSSF4A As System.Windows.Forms.Label
		Private lblTSF4A As System.Windows.Forms.Label
		Private lblMUAC4A As System.Windows.Forms.Label
		Private lblHC4A As System.Windows.Forms.Label
		Private lblBMI4A As System.Windows.Forms.Label
		Private lblH4A As System.Windows.Forms.Label
		Private lblW4A As System.Windows.Forms.Label
		Private label15 As System.Windows.Forms.Label
		Private label14 As System.Windows.Forms.Label
		Private label13 As System.Windows.Forms.Label
		Private label12 As System.Windows.Forms.Label
		Private label11 As System.Windows.Forms.Label
		Private label10 As System.Windows.Forms.Label
		Private label9 As System.Windows.Forms.Label
		Private label2 As System.Windows.Forms.Label
		Private nudSSF4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudSSF4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudTSF4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudTSF4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudMUAC4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudMUAC4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudHC4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudHC4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudBMI4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudBMI4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudH4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudH4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudW4AMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudW4AMin As VelleRa.PC.Controls.NumericUpDownX
		Private nudW4HMax As VelleRa.PC.Controls.NumericUpDownX
		Private nudW4HMin As VelleRa.PC.Controls.NumericUpDownX
		Private gbRef As System.Windows.Forms.GroupBox
		Private cbRefDistrictList As System.Windows.Forms.CheckBox
		Private cbRefProvinceList As System.Windows.Forms.CheckBox
		Private cbRefStateList As System.Windows.Forms.CheckBox
		Private cbRefCountryList As System.Windows.Forms.CheckBox
		Private rbRefUseLists As System.Windows.Forms.RadioButton
		Private rbRefUseSALB As System.Windows.Forms.RadioButton
		Private rbRefDoNotUse As System.Windows.Forms.RadioButton

	End Class
End Namespace
