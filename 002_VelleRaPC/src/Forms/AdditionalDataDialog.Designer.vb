Imports VelleRa.PC.Controls

Namespace Forms
Partial Class AdditionalDataDialog
    Inherits FormX

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdditionalDataDialog))
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbNewSection = New System.Windows.Forms.ToolStripButton
        Me.tsbNewVariable = New System.Windows.Forms.ToolStripButton
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton
        Me.tvAddData = New System.Windows.Forms.TreeView
        Me.ilImages = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlEdition = New System.Windows.Forms.Panel
        Me.pnlVariable = New System.Windows.Forms.Panel
        Me.nudMaxValue = New NumericUpDownX
        Me.nudMinValue = New NumericUpDownX
        Me.lblMax = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.lblMin = New System.Windows.Forms.Label
        Me.rbTypeText = New System.Windows.Forms.RadioButton
        Me.rbTypeNumeric = New System.Windows.Forms.RadioButton
        Me.rbTypeDate = New System.Windows.Forms.RadioButton
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblTxtID = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.toolStrip1.SuspendLayout()
        Me.pnlEdition.SuspendLayout()
        Me.pnlVariable.SuspendLayout()
        CType(Me.nudMaxValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMinValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStrip1
        '
        Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNewSection, Me.tsbNewVariable, Me.tsbDelete})
        resources.ApplyResources(Me.toolStrip1, "toolStrip1")
        Me.toolStrip1.Name = "toolStrip1"
        '
        'tsbNewSection
        '
        Me.tsbNewSection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewSection.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNewSection
        resources.ApplyResources(Me.tsbNewSection, "tsbNewSection")
        Me.tsbNewSection.Name = "tsbNewSection"
        AddHandler Me.tsbNewSection.Click, AddressOf Me.tsbNewSection_Click
        '
        'tsbNewVariable
        '
        Me.tsbNewVariable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewVariable.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNewVar
        resources.ApplyResources(Me.tsbNewVariable, "tsbNewVariable")
        Me.tsbNewVariable.Name = "tsbNewVariable"
        AddHandler Me.tsbNewVariable.Click, AddressOf Me.tsbNewVariable_Click
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Delete
        resources.ApplyResources(Me.tsbDelete, "tsbDelete")
        Me.tsbDelete.Name = "tsbDelete"
        AddHandler Me.tsbDelete.Click, AddressOf Me.tsbDelete_Click
        '
        'tvAddData
        '
        Me.tvAddData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.tvAddData, "tvAddData")
        Me.tvAddData.ImageList = Me.ilImages
        Me.tvAddData.Name = "tvAddData"
        Me.tvAddData.ShowRootLines = False
        AddHandler Me.tvAddData.AfterSelect, AddressOf Me.tvAddData_AfterSelect
        '
        'ilImages
        '
        Me.ilImages.ImageStream = CType(resources.GetObject("ilImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ilImages.Images.SetKeyName(0, "folder.png")
        Me.ilImages.Images.SetKeyName(1, "bullet_green.png")
        '
        'pnlEdition
        '
        Me.pnlEdition.Controls.Add(Me.pnlVariable)
        Me.pnlEdition.Controls.Add(Me.txtDescription)
        Me.pnlEdition.Controls.Add(Me.lblTxtID)
        Me.pnlEdition.Controls.Add(Me.txtID)
        Me.pnlEdition.Controls.Add(Me.lblDescription)
        resources.ApplyResources(Me.pnlEdition, "pnlEdition")
        Me.pnlEdition.Name = "pnlEdition"
        '
        'pnlVariable
        '
        Me.pnlVariable.Controls.Add(Me.nudMaxValue)
        Me.pnlVariable.Controls.Add(Me.nudMinValue)
        Me.pnlVariable.Controls.Add(Me.lblMax)
        Me.pnlVariable.Controls.Add(Me.label1)
        Me.pnlVariable.Controls.Add(Me.lblMin)
        Me.pnlVariable.Controls.Add(Me.rbTypeText)
        Me.pnlVariable.Controls.Add(Me.rbTypeNumeric)
        Me.pnlVariable.Controls.Add(Me.rbTypeDate)
        resources.ApplyResources(Me.pnlVariable, "pnlVariable")
        Me.pnlVariable.Name = "pnlVariable"
        '
        'nudMaxValue
        '
        Me.nudMaxValue.DecimalPlaces = 2
        Me.nudMaxValue.IsNullable = True
        resources.ApplyResources(Me.nudMaxValue, "nudMaxValue")
        Me.nudMaxValue.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudMaxValue.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudMaxValue.Name = "nudMaxValue"
        Me.nudMaxValue.Value = Nothing
        AddHandler Me.nudMaxValue.ValueChanged, AddressOf Me.nudMaxValue_ValueChanged
        '
        'nudMinValue
        '
        Me.nudMinValue.DecimalPlaces = 2
        Me.nudMinValue.IsNullable = True
        resources.ApplyResources(Me.nudMinValue, "nudMinValue")
        Me.nudMinValue.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudMinValue.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudMinValue.Name = "nudMinValue"
        Me.nudMinValue.Value = Nothing
        AddHandler Me.nudMinValue.ValueChanged, AddressOf Me.nudMinValue_ValueChanged
        '
        'lblMax
        '
        resources.ApplyResources(Me.lblMax, "lblMax")
        Me.lblMax.Name = "lblMax"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'lblMin
        '
        resources.ApplyResources(Me.lblMin, "lblMin")
        Me.lblMin.Name = "lblMin"
        '
        'rbTypeText
        '
        resources.ApplyResources(Me.rbTypeText, "rbTypeText")
        Me.rbTypeText.Name = "rbTypeText"
        Me.rbTypeText.TabStop = True
        Me.rbTypeText.UseVisualStyleBackColor = True
        AddHandler Me.rbTypeText.CheckedChanged, AddressOf Me.rbType_CheckedChanged
        '
        'rbTypeNumeric
        '
        resources.ApplyResources(Me.rbTypeNumeric, "rbTypeNumeric")
        Me.rbTypeNumeric.Name = "rbTypeNumeric"
        Me.rbTypeNumeric.TabStop = True
        Me.rbTypeNumeric.UseVisualStyleBackColor = True
        AddHandler Me.rbTypeNumeric.CheckedChanged, AddressOf Me.rbType_CheckedChanged
        '
        'rbTypeDate
        '
        resources.ApplyResources(Me.rbTypeDate, "rbTypeDate")
        Me.rbTypeDate.Name = "rbTypeDate"
        Me.rbTypeDate.TabStop = True
        Me.rbTypeDate.UseVisualStyleBackColor = True
        AddHandler Me.rbTypeDate.CheckedChanged, AddressOf Me.rbType_CheckedChanged
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        AddHandler Me.txtDescription.TextChanged, AddressOf Me.txtDescription_TextChanged
        '
        'lblTxtID
        '
        resources.ApplyResources(Me.lblTxtID, "lblTxtID")
        Me.lblTxtID.Name = "lblTxtID"
        '
        'txtID
        '
        resources.ApplyResources(Me.txtID, "txtID")
        Me.txtID.Name = "txtID"
        AddHandler Me.txtID.Validating, AddressOf Me.txtID_Validating
        AddHandler Me.txtID.TextChanged, AddressOf Me.txtID_TextChanged
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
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
        'AdditionalDataDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pnlEdition)
        Me.Controls.Add(Me.tvAddData)
        Me.Controls.Add(Me.toolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AdditionalDataDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        AddHandler Me.Load, AddressOf Me.AdditionalDataDialog_Load
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.pnlEdition.ResumeLayout(False)
        Me.pnlEdition.PerformLayout()
        Me.pnlVariable.ResumeLayout(False)
        Me.pnlVariable.PerformLayout()
        CType(Me.nudMaxValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMinValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private toolStrip1 As System.Windows.Forms.ToolStrip
    Private tsbNewSection As System.Windows.Forms.ToolStripButton
    Private tvAddData As System.Windows.Forms.TreeView
    Private pnlEdition As System.Windows.Forms.Panel
    Private txtDescription As System.Windows.Forms.TextBox
    Private lblTxtID As System.Windows.Forms.Label
    Private txtID As System.Windows.Forms.TextBox
    Private lblDescription As System.Windows.Forms.Label
    Private rbTypeDate As System.Windows.Forms.RadioButton
    Private rbTypeNumeric As System.Windows.Forms.RadioButton
    Private rbTypeText As System.Windows.Forms.RadioButton
    Private lblMax As System.Windows.Forms.Label
    Private lblMin As System.Windows.Forms.Label
    Private btnSave As System.Windows.Forms.Button
    Private btnCancel As System.Windows.Forms.Button
    Private tsbDelete As System.Windows.Forms.ToolStripButton
    Private label1 As System.Windows.Forms.Label
    Private pnlVariable As System.Windows.Forms.Panel
    Private nudMaxValue As NumericUpDownX
    Private nudMinValue As NumericUpDownX
    Private tsbNewVariable As System.Windows.Forms.ToolStripButton
    Private ilImages As System.Windows.Forms.ImageList

End Class
End Namespace
