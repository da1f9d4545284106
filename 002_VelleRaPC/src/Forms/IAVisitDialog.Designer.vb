Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class IAVisitDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IAVisitDialog))
            Me.lblDate = New System.Windows.Forms.Label
            Me.dtpDate = New System.Windows.Forms.DateTimePicker
            Me.lblWeight = New System.Windows.Forms.Label
            Me.nudWeight = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblHeight = New System.Windows.Forms.Label
            Me.nudHeight = New VelleRa.PC.Controls.NumericUpDownX
            Me.cbRecumbent = New System.Windows.Forms.CheckBox
            Me.cbOedema = New System.Windows.Forms.CheckBox
            Me.lblHC = New System.Windows.Forms.Label
            Me.nudHC = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblMUAC = New System.Windows.Forms.Label
            Me.nudMUAC = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblTSF = New System.Windows.Forms.Label
            Me.nudTSF = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblSSF = New System.Windows.Forms.Label
            Me.nudSSF = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblNotes = New System.Windows.Forms.Label
            Me.txtNotes = New System.Windows.Forms.TextBox
            Me.gbMotor = New System.Windows.Forms.GroupBox
            Me.lblAssessed = New System.Windows.Forms.Label
            Me.lblObserved = New System.Windows.Forms.Label
            Me.lblAddData = New System.Windows.Forms.Label
            Me.pnlAddData = New System.Windows.Forms.Panel
            Me.btnReset = New System.Windows.Forms.Button
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudHC, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.gbMotor.SuspendLayout()
            Me.SuspendLayout()
            '
            'lblDate
            '
            resources.ApplyResources(Me.lblDate, "lblDate")
            Me.lblDate.Name = "lblDate"
            '
            'dtpDate
            '
            Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
            resources.ApplyResources(Me.dtpDate, "dtpDate")
            Me.dtpDate.Name = "dtpDate"
            '
            'lblWeight
            '
            resources.ApplyResources(Me.lblWeight, "lblWeight")
            Me.lblWeight.Name = "lblWeight"
            '
            'nudWeight
            '
            Me.nudWeight.DecimalPlaces = 2
            Me.nudWeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudWeight.IsNullable = True
            resources.ApplyResources(Me.nudWeight, "nudWeight")
            Me.nudWeight.Name = "nudWeight"
            '
            'lblHeight
            '
            resources.ApplyResources(Me.lblHeight, "lblHeight")
            Me.lblHeight.Name = "lblHeight"
            '
            'nudHeight
            '
            Me.nudHeight.DecimalPlaces = 2
            Me.nudHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudHeight.IsNullable = True
            resources.ApplyResources(Me.nudHeight, "nudHeight")
            Me.nudHeight.Name = "nudHeight"
            '
            'cbRecumbent
            '
            resources.ApplyResources(Me.cbRecumbent, "cbRecumbent")
            Me.cbRecumbent.Name = "cbRecumbent"
            Me.cbRecumbent.UseVisualStyleBackColor = True
            '
            'cbOedema
            '
            resources.ApplyResources(Me.cbOedema, "cbOedema")
            Me.cbOedema.Name = "cbOedema"
            Me.cbOedema.UseVisualStyleBackColor = True
            '
            'lblHC
            '
            resources.ApplyResources(Me.lblHC, "lblHC")
            Me.lblHC.Name = "lblHC"
            '
            'nudHC
            '
            Me.nudHC.DecimalPlaces = 2
            Me.nudHC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudHC.IsNullable = True
            resources.ApplyResources(Me.nudHC, "nudHC")
            Me.nudHC.Name = "nudHC"
            '
            'lblMUAC
            '
            resources.ApplyResources(Me.lblMUAC, "lblMUAC")
            Me.lblMUAC.Name = "lblMUAC"
            '
            'nudMUAC
            '
            Me.nudMUAC.DecimalPlaces = 2
            Me.nudMUAC.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudMUAC.IsNullable = True
            resources.ApplyResources(Me.nudMUAC, "nudMUAC")
            Me.nudMUAC.Name = "nudMUAC"
            '
            'lblTSF
            '
            resources.ApplyResources(Me.lblTSF, "lblTSF")
            Me.lblTSF.Name = "lblTSF"
            '
            'nudTSF
            '
            Me.nudTSF.DecimalPlaces = 2
            Me.nudTSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudTSF.IsNullable = True
            resources.ApplyResources(Me.nudTSF, "nudTSF")
            Me.nudTSF.Name = "nudTSF"
            '
            'lblSSF
            '
            resources.ApplyResources(Me.lblSSF, "lblSSF")
            Me.lblSSF.Name = "lblSSF"
            '
            'nudSSF
            '
            Me.nudSSF.DecimalPlaces = 2
            Me.nudSSF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
            Me.nudSSF.IsNullable = True
            resources.ApplyResources(Me.nudSSF, "nudSSF")
            Me.nudSSF.Name = "nudSSF"
            '
            'lblNotes
            '
            resources.ApplyResources(Me.lblNotes, "lblNotes")
            Me.lblNotes.Name = "lblNotes"
            '
            'txtNotes
            '
            resources.ApplyResources(Me.txtNotes, "txtNotes")
            Me.txtNotes.Name = "txtNotes"
            '
            'gbMotor
            '
            Me.gbMotor.Controls.Add(Me.lblAssessed)
            Me.gbMotor.Controls.Add(Me.lblObserved)
            resources.ApplyResources(Me.gbMotor, "gbMotor")
            Me.gbMotor.Name = "gbMotor"
            Me.gbMotor.TabStop = False
            '
            'lblAssessed
            '
            resources.ApplyResources(Me.lblAssessed, "lblAssessed")
            Me.lblAssessed.Name = "lblAssessed"
            '
            'lblObserved
            '
            resources.ApplyResources(Me.lblObserved, "lblObserved")
            Me.lblObserved.Name = "lblObserved"
            '
            'lblAddData
            '
            resources.ApplyResources(Me.lblAddData, "lblAddData")
            Me.lblAddData.Name = "lblAddData"
            '
            'pnlAddData
            '
            Me.pnlAddData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.pnlAddData, "pnlAddData")
            Me.pnlAddData.Name = "pnlAddData"
            '
            'btnReset
            '
            resources.ApplyResources(Me.btnReset, "btnReset")
            Me.btnReset.Name = "btnReset"
            Me.btnReset.UseVisualStyleBackColor = True
            AddHandler Me.btnReset.Click, AddressOf Me.btnReset_Click
            '
            'btnOK
            '
            resources.ApplyResources(Me.btnOK, "btnOK")
            Me.btnOK.Name = "btnOK"
            Me.btnOK.UseVisualStyleBackColor = True
            AddHandler Me.btnOK.Click, AddressOf Me.btnOK_Click
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            resources.ApplyResources(Me.btnCancel, "btnCancel")
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.UseVisualStyleBackColor = True
            '
            'IAVisitDialog
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.btnReset)
            Me.Controls.Add(Me.pnlAddData)
            Me.Controls.Add(Me.lblAddData)
            Me.Controls.Add(Me.gbMotor)
            Me.Controls.Add(Me.txtNotes)
            Me.Controls.Add(Me.lblNotes)
            Me.Controls.Add(Me.nudSSF)
            Me.Controls.Add(Me.lblSSF)
            Me.Controls.Add(Me.nudTSF)
            Me.Controls.Add(Me.lblTSF)
            Me.Controls.Add(Me.nudMUAC)
            Me.Controls.Add(Me.lblMUAC)
            Me.Controls.Add(Me.nudHC)
            Me.Controls.Add(Me.lblHC)
            Me.Controls.Add(Me.cbOedema)
            Me.Controls.Add(Me.cbRecumbent)
            Me.Controls.Add(Me.nudHeight)
            Me.Controls.Add(Me.lblHeight)
            Me.Controls.Add(Me.nudWeight)
            Me.Controls.Add(Me.lblWeight)
            Me.Controls.Add(Me.dtpDate)
            Me.Controls.Add(Me.lblDate)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "IAVisitDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            CType(Me.nudWeight, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudHeight, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudHC, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudMUAC, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudTSF, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudSSF, System.ComponentModel.ISupportInitialize).EndInit()
            Me.gbMotor.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private lblDate As System.Windows.Forms.Label
        Private dtpDate As System.Windows.Forms.DateTimePicker
        Private lblWeight As System.Windows.Forms.Label
        Private nudWeight As VelleRa.PC.Controls.NumericUpDownX
        Private lblHeight As System.Windows.Forms.Label
        Private nudHeight As VelleRa.PC.Controls.NumericUpDownX
        Private cbRecumbent As System.Windows.Forms.CheckBox
        Private cbOedema As System.Windows.Forms.CheckBox
        Private lblHC As System.Windows.Forms.Label
        Private nudHC As VelleRa.PC.Controls.NumericUpDownX
        Private lblMUAC As System.Windows.Forms.Label
        Private nudMUAC As VelleRa.PC.Controls.NumericUpDownX
        Private lblTSF As System.Windows.Forms.Label
        Private nudTSF As VelleRa.PC.Controls.NumericUpDownX
        Private lblSSF As System.Windows.Forms.Label
        Private nudSSF As VelleRa.PC.Controls.NumericUpDownX
        Private lblNotes As System.Windows.Forms.Label
        Private txtNotes As System.Windows.Forms.TextBox
        Private gbMotor As System.Windows.Forms.GroupBox
        Private lblAssessed As System.Windows.Forms.Label
        Private lblObserved As System.Windows.Forms.Label
        Private lblAddData As System.Windows.Forms.Label
        Private pnlAddData As System.Windows.Forms.Panel
        Private btnReset As System.Windows.Forms.Button
        Private btnOK As System.Windows.Forms.Button
        Private btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
