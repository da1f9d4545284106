Imports VelleRa.PC.Resources

Namespace Forms
Partial Class ACMain
    Inherits VelleRa.PC.Controls.FormX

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ACMain))
        Me.lblVisit = New System.Windows.Forms.Label()
        Me.dtpDateOfVisit = New System.Windows.Forms.DateTimePicker()
        Me.rbSexMale = New System.Windows.Forms.RadioButton()
        Me.rbSexFemale = New System.Windows.Forms.RadioButton()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.cbDateIsUnknown = New System.Windows.Forms.CheckBox()
        Me.cbDateIsApprox = New System.Windows.Forms.CheckBox()
        Me.dtpDateOfBirth = New System.Windows.Forms.DateTimePicker()
        Me.label10 = New System.Windows.Forms.Label()
        Me.rbMeasuredStanding = New System.Windows.Forms.RadioButton()
        Me.rbMeasuredRecumbent = New System.Windows.Forms.RadioButton()
        Me.rbOedemaNo = New System.Windows.Forms.RadioButton()
        Me.rbOedemaYes = New System.Windows.Forms.RadioButton()
        Me.lblInHeight = New System.Windows.Forms.Label()
        Me.lblInWeight = New System.Windows.Forms.Label()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me.indicatorDisplayPanel = New VelleRa.PC.Controls.IndicatorDisplayPanel()
        Me.lblBMI = New System.Windows.Forms.Label()
        Me.lblSex = New System.Windows.Forms.Label()
        Me.lblMeasure = New System.Windows.Forms.Label()
        Me.lblOedema = New System.Windows.Forms.Label()
        Me.lblInTricepsSf = New System.Windows.Forms.Label()
        Me.lblInHeadCirc = New System.Windows.Forms.Label()
        Me.lblInMuac = New System.Windows.Forms.Label()
        Me.lblInSubscapularSf = New System.Windows.Forms.Label()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.nudSSF = New VelleRa.PC.Controls.NumericUpDownX()
        Me.nudTSF = New VelleRa.PC.Controls.NumericUpDownX()
        Me.nudMUAC = New VelleRa.PC.Controls.NumericUpDownX()
        Me.nudHC = New VelleRa.PC.Controls.NumericUpDownX()
        Me.label14 = New System.Windows.Forms.Label()
        Me.pnlRecumbent = New System.Windows.Forms.Panel()
        Me.pnlOedema = New System.Windows.Forms.Panel()
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.nudWeight = New VelleRa.PC.Controls.NumericUpDownX()
        Me.nudHeight = New VelleRa.PC.Controls.NumericUpDownX()
        Me.groupBox1.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecumbent.SuspendLayout()
        Me.pnlOedema.SuspendLayout()
        Me.msMain.SuspendLayout()
        CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVisit
        '
        resources.ApplyResources(Me.lblVisit, "lblVisit")
        Me.lblVisit.Name = "lblVisit"
        '
        'dtpDateOfVisit
        '
        Me.dtpDateOfVisit.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDateOfVisit, "dtpDateOfVisit")
        Me.dtpDateOfVisit.Name = "dtpDateOfVisit"
        '
        'rbSexMale
        '
        resources.ApplyResources(Me.rbSexMale, "rbSexMale")
        Me.rbSexMale.Name = "rbSexMale"
        Me.rbSexMale.Tag = "Sex"
        Me.rbSexMale.UseVisualStyleBackColor = True
        '
        'rbSexFemale
        '
        resources.ApplyResources(Me.rbSexFemale, "rbSexFemale")
        Me.rbSexFemale.Checked = True
        Me.rbSexFemale.Name = "rbSexFemale"
        Me.rbSexFemale.TabStop = True
        Me.rbSexFemale.Tag = "Sex"
        Me.rbSexFemale.UseVisualStyleBackColor = True
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.lblAge)
        Me.groupBox1.Controls.Add(Me.cbDateIsUnknown)
        Me.groupBox1.Controls.Add(Me.cbDateIsApprox)
        Me.groupBox1.Controls.Add(Me.dtpDateOfBirth)
        Me.groupBox1.Controls.Add(Me.label10)
        resources.ApplyResources(Me.groupBox1, "groupBox1")
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.TabStop = False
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
        '
        'cbDateIsApprox
        '
        resources.ApplyResources(Me.cbDateIsApprox, "cbDateIsApprox")
        Me.cbDateIsApprox.Name = "cbDateIsApprox"
        Me.cbDateIsApprox.UseVisualStyleBackColor = True
        '
        'dtpDateOfBirth
        '
        Me.dtpDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpDateOfBirth, "dtpDateOfBirth")
        Me.dtpDateOfBirth.Name = "dtpDateOfBirth"
        '
        'label10
        '
        resources.ApplyResources(Me.label10, "label10")
        Me.label10.Name = "label10"
        '
        'rbMeasuredStanding
        '
        resources.ApplyResources(Me.rbMeasuredStanding, "rbMeasuredStanding")
        Me.rbMeasuredStanding.Checked = True
        Me.rbMeasuredStanding.Name = "rbMeasuredStanding"
        Me.rbMeasuredStanding.TabStop = True
        Me.rbMeasuredStanding.Tag = "Recumbent"
        Me.rbMeasuredStanding.UseVisualStyleBackColor = True
        '
        'rbMeasuredRecumbent
        '
        resources.ApplyResources(Me.rbMeasuredRecumbent, "rbMeasuredRecumbent")
        Me.rbMeasuredRecumbent.Name = "rbMeasuredRecumbent"
        Me.rbMeasuredRecumbent.Tag = "Recumbent"
        Me.rbMeasuredRecumbent.UseVisualStyleBackColor = True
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
        '
        'lblInHeight
        '
        resources.ApplyResources(Me.lblInHeight, "lblInHeight")
        Me.lblInHeight.Name = "lblInHeight"
        '
        'lblInWeight
        '
        resources.ApplyResources(Me.lblInWeight, "lblInWeight")
        Me.lblInWeight.Name = "lblInWeight"
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.indicatorDisplayPanel)
        resources.ApplyResources(Me.groupBox4, "groupBox4")
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.TabStop = False
        '
        'indicatorDisplayPanel
        '
        resources.ApplyResources(Me.indicatorDisplayPanel, "indicatorDisplayPanel")
        Me.indicatorDisplayPanel.Name = "indicatorDisplayPanel"
        '
        'lblBMI
        '
        resources.ApplyResources(Me.lblBMI, "lblBMI")
        Me.lblBMI.Name = "lblBMI"
        '
        'lblSex
        '
        resources.ApplyResources(Me.lblSex, "lblSex")
        Me.lblSex.Name = "lblSex"
        '
        'lblMeasure
        '
        resources.ApplyResources(Me.lblMeasure, "lblMeasure")
        Me.lblMeasure.Name = "lblMeasure"
        '
        'lblOedema
        '
        resources.ApplyResources(Me.lblOedema, "lblOedema")
        Me.lblOedema.Name = "lblOedema"
        '
        'lblInTricepsSf
        '
        resources.ApplyResources(Me.lblInTricepsSf, "lblInTricepsSf")
        Me.lblInTricepsSf.Name = "lblInTricepsSf"
        '
        'lblInHeadCirc
        '
        resources.ApplyResources(Me.lblInHeadCirc, "lblInHeadCirc")
        Me.lblInHeadCirc.Name = "lblInHeadCirc"
        '
        'lblInMuac
        '
        resources.ApplyResources(Me.lblInMuac, "lblInMuac")
        Me.lblInMuac.Name = "lblInMuac"
        '
        'lblInSubscapularSf
        '
        resources.ApplyResources(Me.lblInSubscapularSf, "lblInSubscapularSf")
        Me.lblInSubscapularSf.Name = "lblInSubscapularSf"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.lblInSubscapularSf)
        Me.groupBox2.Controls.Add(Me.lblInMuac)
        Me.groupBox2.Controls.Add(Me.lblInHeadCirc)
        Me.groupBox2.Controls.Add(Me.lblInTricepsSf)
        Me.groupBox2.Controls.Add(Me.nudSSF)
        Me.groupBox2.Controls.Add(Me.nudTSF)
        Me.groupBox2.Controls.Add(Me.nudMUAC)
        Me.groupBox2.Controls.Add(Me.nudHC)
        resources.ApplyResources(Me.groupBox2, "groupBox2")
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.TabStop = False
        '
        'nudSSF
        '
        Me.nudSSF.DecimalPlaces = 2
        Me.nudSSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudSSF, "nudSSF")
        Me.nudSSF.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudSSF.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudSSF.Name = "nudSSF"
        Me.nudSSF.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudSSF.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'nudTSF
        '
        Me.nudTSF.DecimalPlaces = 2
        Me.nudTSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudTSF, "nudTSF")
        Me.nudTSF.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudTSF.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudTSF.Name = "nudTSF"
        Me.nudTSF.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudTSF.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'nudMUAC
        '
        Me.nudMUAC.DecimalPlaces = 2
        Me.nudMUAC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudMUAC, "nudMUAC")
        Me.nudMUAC.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudMUAC.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudMUAC.Name = "nudMUAC"
        Me.nudMUAC.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudMUAC.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'nudHC
        '
        Me.nudHC.DecimalPlaces = 2
        Me.nudHC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudHC, "nudHC")
        Me.nudHC.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHC.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHC.Name = "nudHC"
        Me.nudHC.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudHC.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'label14
        '
        resources.ApplyResources(Me.label14, "label14")
        Me.label14.Name = "label14"
        '
        'pnlRecumbent
        '
        Me.pnlRecumbent.Controls.Add(Me.rbMeasuredRecumbent)
        Me.pnlRecumbent.Controls.Add(Me.rbMeasuredStanding)
        resources.ApplyResources(Me.pnlRecumbent, "pnlRecumbent")
        Me.pnlRecumbent.Name = "pnlRecumbent"
        '
        'pnlOedema
        '
        Me.pnlOedema.Controls.Add(Me.rbOedemaNo)
        Me.pnlOedema.Controls.Add(Me.rbOedemaYes)
        resources.ApplyResources(Me.pnlOedema, "pnlOedema")
        Me.pnlOedema.Name = "pnlOedema"
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.helpToolStripMenuItem})
        resources.ApplyResources(Me.msMain, "msMain")
        Me.msMain.Name = "msMain"
        '
        'helpToolStripMenuItem
        '
        Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelp})
        Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
        resources.ApplyResources(Me.helpToolStripMenuItem, "helpToolStripMenuItem")
        '
        'miHelp
        '
        Me.miHelp.Name = "miHelp"
        resources.ApplyResources(Me.miHelp, "miHelp")
        AddHandler Me.miHelp.Click, New System.EventHandler(AddressOf Me.miHelp_Click)
        '
        'nudWeight
        '
        Me.nudWeight.DecimalPlaces = 2
        Me.nudWeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudWeight, "nudWeight")
        Me.nudWeight.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudWeight.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudWeight.Name = "nudWeight"
        Me.nudWeight.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudWeight.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'nudHeight
        '
        Me.nudHeight.DecimalPlaces = 2
        Me.nudHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        resources.ApplyResources(Me.nudHeight, "nudHeight")
        Me.nudHeight.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHeight.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nudHeight.Name = "nudHeight"
        Me.nudHeight.Value = New Decimal(New Integer() {0, 0, 0, 0})
        AddHandler Me.nudHeight.Enter, New System.EventHandler(AddressOf Me.nud_Enter)
        '
        'ACMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlOedema)
        Me.Controls.Add(Me.pnlRecumbent)
        Me.Controls.Add(Me.lblBMI)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.lblOedema)
        Me.Controls.Add(Me.lblMeasure)
        Me.Controls.Add(Me.lblSex)
        Me.Controls.Add(Me.rbSexMale)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.rbSexFemale)
        Me.Controls.Add(Me.nudWeight)
        Me.Controls.Add(Me.nudHeight)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.label14)
        Me.Controls.Add(Me.lblInWeight)
        Me.Controls.Add(Me.lblInHeight)
        Me.Controls.Add(Me.dtpDateOfVisit)
        Me.Controls.Add(Me.lblVisit)
        Me.Controls.Add(Me.msMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.msMain
        Me.MaximizeBox = False
        Me.Name = "ACMain"
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.ACMain_Load)
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecumbent.ResumeLayout(False)
        Me.pnlRecumbent.PerformLayout()
        Me.pnlOedema.ResumeLayout(False)
        Me.pnlOedema.PerformLayout()
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private lblVisit As System.Windows.Forms.Label
    Private dtpDateOfVisit As System.Windows.Forms.DateTimePicker
    Private rbSexMale As System.Windows.Forms.RadioButton
    Private rbSexFemale As System.Windows.Forms.RadioButton
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private rbMeasuredRecumbent As System.Windows.Forms.RadioButton
    Private rbMeasuredStanding As System.Windows.Forms.RadioButton
    Private rbOedemaNo As System.Windows.Forms.RadioButton
    Private rbOedemaYes As System.Windows.Forms.RadioButton
    Private lblAge As System.Windows.Forms.Label
    Private cbDateIsUnknown As System.Windows.Forms.CheckBox
    Private cbDateIsApprox As System.Windows.Forms.CheckBox
    Private lblInHeight As System.Windows.Forms.Label
    Private lblInWeight As System.Windows.Forms.Label
    Private nudHeight As PC.Controls.NumericUpDownX
    Private nudWeight As PC.Controls.NumericUpDownX
    Private groupBox4 As System.Windows.Forms.GroupBox
    Private lblSex As System.Windows.Forms.Label
    Private lblMeasure As System.Windows.Forms.Label
    Private lblOedema As System.Windows.Forms.Label
    Private lblBMI As System.Windows.Forms.Label
    Private dtpDateOfBirth As System.Windows.Forms.DateTimePicker
    Private label10 As System.Windows.Forms.Label
    Private lblInTricepsSf As System.Windows.Forms.Label
    Private lblInHeadCirc As System.Windows.Forms.Label
    Private lblInMuac As System.Windows.Forms.Label
    Private lblInSubscapularSf As System.Windows.Forms.Label
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private nudSSF As PC.Controls.NumericUpDownX
    Private nudTSF As PC.Controls.NumericUpDownX
    Private nudMUAC As PC.Controls.NumericUpDownX
    Private nudHC As PC.Controls.NumericUpDownX
    Private label14 As System.Windows.Forms.Label
    Private pnlRecumbent As System.Windows.Forms.Panel
    Private pnlOedema As System.Windows.Forms.Panel
    Private indicatorDisplayPanel As PC.Controls.IndicatorDisplayPanel
    Private msMain As System.Windows.Forms.MenuStrip
    Private helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private miHelp As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
