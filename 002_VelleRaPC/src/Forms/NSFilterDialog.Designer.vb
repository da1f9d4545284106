Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class NSFilterDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NSFilterDialog))
            Me.lblColumn = New System.Windows.Forms.Label
            Me.cmbColumn = New System.Windows.Forms.ComboBox
            Me.lblCondition = New System.Windows.Forms.Label
            Me.cmbCondition = New System.Windows.Forms.ComboBox
            Me.lblValue1 = New System.Windows.Forms.Label
            Me.txtValue1 = New System.Windows.Forms.TextBox
            Me.lblValue2 = New System.Windows.Forms.Label
            Me.txtValue2 = New System.Windows.Forms.TextBox
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'lblColumn
            '
            resources.ApplyResources(Me.lblColumn, "lblColumn")
            Me.lblColumn.Name = "lblColumn"
            '
            'cmbColumn
            '
            Me.cmbColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            resources.ApplyResources(Me.cmbColumn, "cmbColumn")
            Me.cmbColumn.Name = "cmbColumn"
            '
            'lblCondition
            '
            resources.ApplyResources(Me.lblCondition, "lblCondition")
            Me.lblCondition.Name = "lblCondition"
            '
            'cmbCondition
            '
            Me.cmbCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            resources.ApplyResources(Me.cmbCondition, "cmbCondition")
            Me.cmbCondition.Name = "cmbCondition"
            AddHandler Me.cmbCondition.SelectedIndexChanged, AddressOf Me.cmbCondition_SelectedIndexChanged
            '
            'lblValue1
            '
            resources.ApplyResources(Me.lblValue1, "lblValue1")
            Me.lblValue1.Name = "lblValue1"
            '
            'txtValue1
            '
            resources.ApplyResources(Me.txtValue1, "txtValue1")
            Me.txtValue1.Name = "txtValue1"
            '
            'lblValue2
            '
            resources.ApplyResources(Me.lblValue2, "lblValue2")
            Me.lblValue2.Name = "lblValue2"
            '
            'txtValue2
            '
            resources.ApplyResources(Me.txtValue2, "txtValue2")
            Me.txtValue2.Name = "txtValue2"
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
            'NSFilterDialog
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.txtValue2)
            Me.Controls.Add(Me.lblValue2)
            Me.Controls.Add(Me.txtValue1)
            Me.Controls.Add(Me.lblValue1)
            Me.Controls.Add(Me.cmbCondition)
            Me.Controls.Add(Me.lblCondition)
            Me.Controls.Add(Me.cmbColumn)
            Me.Controls.Add(Me.lblColumn)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "NSFilterDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private lblColumn As System.Windows.Forms.Label
        Private cmbColumn As System.Windows.Forms.ComboBox
        Private lblCondition As System.Windows.Forms.Label
        Private cmbCondition As System.Windows.Forms.ComboBox
        Private lblValue1 As System.Windows.Forms.Label
        Private txtValue1 As System.Windows.Forms.TextBox
        Private lblValue2 As System.Windows.Forms.Label
        Private txtValue2 As System.Windows.Forms.TextBox
        Private btnOK As System.Windows.Forms.Button
        Private btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
