Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class IAOptionsDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IAOptionsDialog))
            Me.gbStandards = New System.Windows.Forms.GroupBox
            Me.rbMELVADEX = New System.Windows.Forms.RadioButton
            Me.rbNCHS = New System.Windows.Forms.RadioButton
            Me.cbAutoID = New System.Windows.Forms.CheckBox
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.gbStandards.SuspendLayout()
            Me.SuspendLayout()
            '
            'gbStandards
            '
            Me.gbStandards.Controls.Add(Me.rbMELVADEX)
            Me.gbStandards.Controls.Add(Me.rbNCHS)
            resources.ApplyResources(Me.gbStandards, "gbStandards")
            Me.gbStandards.Name = "gbStandards"
            Me.gbStandards.TabStop = False
            '
            'rbMELVADEX
            '
            resources.ApplyResources(Me.rbMELVADEX, "rbMELVADEX")
            Me.rbMELVADEX.Name = "rbMELVADEX"
            Me.rbMELVADEX.UseVisualStyleBackColor = True
            '
            'rbNCHS
            '
            resources.ApplyResources(Me.rbNCHS, "rbNCHS")
            Me.rbNCHS.Name = "rbNCHS"
            Me.rbNCHS.UseVisualStyleBackColor = True
            '
            'cbAutoID
            '
            resources.ApplyResources(Me.cbAutoID, "cbAutoID")
            Me.cbAutoID.Name = "cbAutoID"
            Me.cbAutoID.UseVisualStyleBackColor = True
            '
            'btnOK
            '
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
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
            'IAOptionsDialog
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.cbAutoID)
            Me.Controls.Add(Me.gbStandards)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "IAOptionsDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.gbStandards.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Private gbStandards As System.Windows.Forms.GroupBox
        Private rbMELVADEX As System.Windows.Forms.RadioButton
        Private rbNCHS As System.Windows.Forms.RadioButton
        Private cbAutoID As System.Windows.Forms.CheckBox
        Private btnOK As System.Windows.Forms.Button
        Private btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
