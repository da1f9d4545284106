Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class IAParentDialog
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

        '''<summary>
        '''Required method for Designer support - do not modify
        '''the contents of this method with the code editor.
        '''</summary>
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IAParentDialog))
            Me.txtFirstName = New System.Windows.Forms.TextBox
            Me.label2 = New System.Windows.Forms.Label
            Me.label1 = New System.Windows.Forms.Label
            Me.txtLastName = New System.Windows.Forms.TextBox
            Me.groupBox1 = New System.Windows.Forms.GroupBox
            Me.lblAge = New System.Windows.Forms.Label
            Me.cbDateIsUnknown = New System.Windows.Forms.CheckBox
            Me.cbDateIsApprox = New System.Windows.Forms.CheckBox
            Me.dtpDateOfBirth = New System.Windows.Forms.DateTimePicker
            Me.label32 = New System.Windows.Forms.Label
            Me.lblBMI = New System.Windows.Forms.Label
            Me.label14 = New System.Windows.Forms.Label
            Me.lblInWeight = New System.Windows.Forms.Label
            Me.lblInHeight = New System.Windows.Forms.Label
            Me.txtNotes = New System.Windows.Forms.TextBox
            Me.label9 = New System.Windows.Forms.Label
            Me.btnCancel = New System.Windows.Forms.Button
            Me.btnSave = New System.Windows.Forms.Button
            Me.nudWeight = New VelleRa.PC.Controls.NumericUpDownX
            Me.nudHeight = New VelleRa.PC.Controls.NumericUpDownX
            Me.groupBox1.SuspendLayout()
            CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'txtFirstName
            '
            resources.ApplyResources(Me.txtFirstName, "txtFirstName")
            Me.txtFirstName.Name = "txtFirstName"
            '
            'label2
            '
            resources.ApplyResources(Me.label2, "label2")
            Me.label2.Name = "label2"
            '
            'label1
            '
            resources.ApplyResources(Me.label1, "label1")
            Me.label1.Name = "label1"
            '
            'txtLastName
            '
            resources.ApplyResources(Me.txtLastName, "txtLastName")
            Me.txtLastName.Name = "txtLastName"
            '
            'groupBox1
            '
            Me.groupBox1.Controls.Add(Me.lblAge)
            Me.groupBox1.Controls.Add(Me.cbDateIsUnknown)
            Me.groupBox1.Controls.Add(Me.cbDateIsApprox)
            Me.groupBox1.Controls.Add(Me.dtpDateOfBirth)
            Me.groupBox1.Controls.Add(Me.label32)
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
            AddHandler Me.cbDateIsUnknown.CheckedChanged, AddressOf Me.cbDateIsUnknown_CheckStateChanged
            '
            'cbDateIsApprox
            '
            resources.ApplyResources(Me.cbDateIsApprox, "cbDateIsApprox")
            Me.cbDateIsApprox.Name = "cbDateIsApprox"
            Me.cbDateIsApprox.UseVisualStyleBackColor = True
            AddHandler Me.cbDateIsApprox.CheckedChanged, AddressOf Me.cbDateIsApprox_CheckStateChanged
            '
            'dtpDateOfBirth
            '
            Me.dtpDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
            resources.ApplyResources(Me.dtpDateOfBirth, "dtpDateOfBirth")
            Me.dtpDateOfBirth.Name = "dtpDateOfBirth"
            AddHandler Me.dtpDateOfBirth.ValueChanged, AddressOf Me.dtpDateOfBirth_ValueChanged
            '
            'label32
            '
            resources.ApplyResources(Me.label32, "label32")
            Me.label32.Name = "label32"
            '
            'lblBMI
            '
            resources.ApplyResources(Me.lblBMI, "lblBMI")
            Me.lblBMI.Name = "lblBMI"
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
            'txtNotes
            '
            resources.ApplyResources(Me.txtNotes, "txtNotes")
            Me.txtNotes.Name = "txtNotes"
            '
            'label9
            '
            resources.ApplyResources(Me.label9, "label9")
            Me.label9.Name = "label9"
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
            'nudWeight
            '
            resources.ApplyResources(Me.nudWeight, "nudWeight")
            Me.nudWeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
            Me.nudWeight.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
            Me.nudWeight.Name = "nudWeight"
            AddHandler Me.nudWeight.ValueChanged, AddressOf Me.nudWeight_ValueChanged
            '
            'nudHeight
            '
            resources.ApplyResources(Me.nudHeight, "nudHeight")
            Me.nudHeight.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
            Me.nudHeight.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
            Me.nudHeight.Name = "nudHeight"
            AddHandler Me.nudHeight.ValueChanged, AddressOf Me.nudHeight_ValueChanged
            '
            'IAParentDialog
            '
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.nudHeight)
            Me.Controls.Add(Me.nudWeight)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnSave)
            Me.Controls.Add(Me.txtNotes)
            Me.Controls.Add(Me.label9)
            Me.Controls.Add(Me.lblBMI)
            Me.Controls.Add(Me.label14)
            Me.Controls.Add(Me.lblInWeight)
            Me.Controls.Add(Me.lblInHeight)
            Me.Controls.Add(Me.groupBox1)
            Me.Controls.Add(Me.txtLastName)
            Me.Controls.Add(Me.label1)
            Me.Controls.Add(Me.txtFirstName)
            Me.Controls.Add(Me.label2)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "IAParentDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.groupBox1.ResumeLayout(False)
            Me.groupBox1.PerformLayout()
            CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private txtFirstName As System.Windows.Forms.TextBox
        Private label2 As System.Windows.Forms.Label
        Private label1 As System.Windows.Forms.Label
        Private txtLastName As System.Windows.Forms.TextBox
        Private groupBox1 As System.Windows.Forms.GroupBox
        Private lblAge As System.Windows.Forms.Label
        Private cbDateIsUnknown As System.Windows.Forms.CheckBox
        Private cbDateIsApprox As System.Windows.Forms.CheckBox
        Private dtpDateOfBirth As System.Windows.Forms.DateTimePicker
        Private label32 As System.Windows.Forms.Label
        Private lblBMI As System.Windows.Forms.Label
        Private label14 As System.Windows.Forms.Label
        Private lblInWeight As System.Windows.Forms.Label
        Private lblInHeight As System.Windows.Forms.Label
        Private txtNotes As System.Windows.Forms.TextBox
        Private label9 As System.Windows.Forms.Label
        Private btnCancel As System.Windows.Forms.Button
        Private btnSave As System.Windows.Forms.Button
        Private nudWeight As PC.Controls.NumericUpDownX
        Private nudHeight As PC.Controls.NumericUpDownX
    End Class
End Namespace
