Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class IASearchDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IASearchDialog))
            Me.lblFirstName = New System.Windows.Forms.Label
            Me.txtFirstName = New System.Windows.Forms.TextBox
            Me.lblLastName = New System.Windows.Forms.Label
            Me.txtLastName = New System.Windows.Forms.TextBox
            Me.lblSex = New System.Windows.Forms.Label
            Me.rbSexAny = New System.Windows.Forms.RadioButton
            Me.rbSexMale = New System.Windows.Forms.RadioButton
            Me.rbSexFemale = New System.Windows.Forms.RadioButton
            Me.lblIDFrom = New System.Windows.Forms.Label
            Me.nudIDFrom = New VelleRa.PC.Controls.NumericUpDownX
            Me.lblIDTo = New System.Windows.Forms.Label
            Me.nudIDTo = New VelleRa.PC.Controls.NumericUpDownX
            Me.cbDOBUnknown = New System.Windows.Forms.CheckBox
            Me.cbDOBFrom = New System.Windows.Forms.CheckBox
            Me.dtpDOBFrom = New System.Windows.Forms.DateTimePicker
            Me.cbDOBTo = New System.Windows.Forms.CheckBox
            Me.dtpDOBTo = New System.Windows.Forms.DateTimePicker
            Me.btnClear = New System.Windows.Forms.Button
            Me.btnSearch = New System.Windows.Forms.Button
            Me.btnClose = New System.Windows.Forms.Button
            CType(Me.nudIDFrom, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.nudIDTo, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblFirstName
            '
            resources.ApplyResources(Me.lblFirstName, "lblFirstName")
            Me.lblFirstName.Name = "lblFirstName"
            '
            'txtFirstName
            '
            resources.ApplyResources(Me.txtFirstName, "txtFirstName")
            Me.txtFirstName.Name = "txtFirstName"
            '
            'lblLastName
            '
            resources.ApplyResources(Me.lblLastName, "lblLastName")
            Me.lblLastName.Name = "lblLastName"
            '
            'txtLastName
            '
            resources.ApplyResources(Me.txtLastName, "txtLastName")
            Me.txtLastName.Name = "txtLastName"
            '
            'lblSex
            '
            resources.ApplyResources(Me.lblSex, "lblSex")
            Me.lblSex.Name = "lblSex"
            '
            'rbSexAny
            '
            resources.ApplyResources(Me.rbSexAny, "rbSexAny")
            Me.rbSexAny.Name = "rbSexAny"
            Me.rbSexAny.UseVisualStyleBackColor = True
            '
            'rbSexMale
            '
            resources.ApplyResources(Me.rbSexMale, "rbSexMale")
            Me.rbSexMale.Name = "rbSexMale"
            Me.rbSexMale.UseVisualStyleBackColor = True
            '
            'rbSexFemale
            '
            resources.ApplyResources(Me.rbSexFemale, "rbSexFemale")
            Me.rbSexFemale.Name = "rbSexFemale"
            Me.rbSexFemale.UseVisualStyleBackColor = True
            '
            'lblIDFrom
            '
            resources.ApplyResources(Me.lblIDFrom, "lblIDFrom")
            Me.lblIDFrom.Name = "lblIDFrom"
            '
            'nudIDFrom
            '
            Me.nudIDFrom.IsNullable = True
            Me.nudIDFrom.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
            resources.ApplyResources(Me.nudIDFrom, "nudIDFrom")
            Me.nudIDFrom.Name = "nudIDFrom"
            '
            'lblIDTo
            '
            resources.ApplyResources(Me.lblIDTo, "lblIDTo")
            Me.lblIDTo.Name = "lblIDTo"
            '
            'nudIDTo
            '
            Me.nudIDTo.IsNullable = True
            Me.nudIDTo.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
            resources.ApplyResources(Me.nudIDTo, "nudIDTo")
            Me.nudIDTo.Name = "nudIDTo"
            '
            'cbDOBUnknown
            '
            resources.ApplyResources(Me.cbDOBUnknown, "cbDOBUnknown")
            Me.cbDOBUnknown.Name = "cbDOBUnknown"
            Me.cbDOBUnknown.UseVisualStyleBackColor = True
            AddHandler Me.cbDOBUnknown.CheckedChanged, AddressOf Me.cbDOB_CheckedChanged
            '
            'cbDOBFrom
            '
            resources.ApplyResources(Me.cbDOBFrom, "cbDOBFrom")
            Me.cbDOBFrom.Name = "cbDOBFrom"
            Me.cbDOBFrom.UseVisualStyleBackColor = True
            AddHandler Me.cbDOBFrom.CheckedChanged, AddressOf Me.cbDOB_CheckedChanged
            '
            'dtpDOBFrom
            '
            Me.dtpDOBFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
            resources.ApplyResources(Me.dtpDOBFrom, "dtpDOBFrom")
            Me.dtpDOBFrom.Name = "dtpDOBFrom"
            '
            'cbDOBTo
            '
            resources.ApplyResources(Me.cbDOBTo, "cbDOBTo")
            Me.cbDOBTo.Name = "cbDOBTo"
            Me.cbDOBTo.UseVisualStyleBackColor = True
            AddHandler Me.cbDOBTo.CheckedChanged, AddressOf Me.cbDOB_CheckedChanged
            '
            'dtpDOBTo
            '
            Me.dtpDOBTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
            resources.ApplyResources(Me.dtpDOBTo, "dtpDOBTo")
            Me.dtpDOBTo.Name = "dtpDOBTo"
            '
            'btnClear
            '
            resources.ApplyResources(Me.btnClear, "btnClear")
            Me.btnClear.Name = "btnClear"
            Me.btnClear.UseVisualStyleBackColor = True
            AddHandler Me.btnClear.Click, AddressOf Me.btnClear_Click
            '
            'btnSearch
            '
            resources.ApplyResources(Me.btnSearch, "btnSearch")
            Me.btnSearch.Name = "btnSearch"
            Me.btnSearch.UseVisualStyleBackColor = True
            AddHandler Me.btnSearch.Click, AddressOf Me.btnSearch_Click
            '
            'btnClose
            '
            Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            resources.ApplyResources(Me.btnClose, "btnClose")
            Me.btnClose.Name = "btnClose"
            Me.btnClose.UseVisualStyleBackColor = True
            '
            'IASearchDialog
            '
            Me.AcceptButton = Me.btnSearch
            Me.CancelButton = Me.btnClose
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnClose)
            Me.Controls.Add(Me.btnSearch)
            Me.Controls.Add(Me.btnClear)
            Me.Controls.Add(Me.dtpDOBTo)
            Me.Controls.Add(Me.cbDOBTo)
            Me.Controls.Add(Me.dtpDOBFrom)
            Me.Controls.Add(Me.cbDOBFrom)
            Me.Controls.Add(Me.cbDOBUnknown)
            Me.Controls.Add(Me.nudIDTo)
            Me.Controls.Add(Me.lblIDTo)
            Me.Controls.Add(Me.nudIDFrom)
            Me.Controls.Add(Me.lblIDFrom)
            Me.Controls.Add(Me.rbSexFemale)
            Me.Controls.Add(Me.rbSexMale)
            Me.Controls.Add(Me.rbSexAny)
            Me.Controls.Add(Me.lblSex)
            Me.Controls.Add(Me.txtLastName)
            Me.Controls.Add(Me.lblLastName)
            Me.Controls.Add(Me.txtFirstName)
            Me.Controls.Add(Me.lblFirstName)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "IASearchDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            CType(Me.nudIDFrom, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.nudIDTo, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private lblFirstName As System.Windows.Forms.Label
        Private txtFirstName As System.Windows.Forms.TextBox
        Private lblLastName As System.Windows.Forms.Label
        Private txtLastName As System.Windows.Forms.TextBox
        Private lblSex As System.Windows.Forms.Label
        Private rbSexAny As System.Windows.Forms.RadioButton
        Private rbSexMale As System.Windows.Forms.RadioButton
        Private rbSexFemale As System.Windows.Forms.RadioButton
        Private lblIDFrom As System.Windows.Forms.Label
        Private nudIDFrom As VelleRa.PC.Controls.NumericUpDownX
        Private lblIDTo As System.Windows.Forms.Label
        Private nudIDTo As VelleRa.PC.Controls.NumericUpDownX
        Private cbDOBUnknown As System.Windows.Forms.CheckBox
        Private cbDOBFrom As System.Windows.Forms.CheckBox
        Private dtpDOBFrom As System.Windows.Forms.DateTimePicker
        Private cbDOBTo As System.Windows.Forms.CheckBox
        Private dtpDOBTo As System.Windows.Forms.DateTimePicker
        Private btnClear As System.Windows.Forms.Button
        Private btnSearch As System.Windows.Forms.Button
        Private btnClose As System.Windows.Forms.Button
    End Class
End Namespace
