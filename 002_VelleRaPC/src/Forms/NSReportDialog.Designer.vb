Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class NSReportDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NSReportDialog))
            Me.lblInfo = New System.Windows.Forms.Label
            Me.btnStandard = New System.Windows.Forms.Button
            Me.btnRestricted = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'lblInfo
            '
            resources.ApplyResources(Me.lblInfo, "lblInfo")
            Me.lblInfo.Name = "lblInfo"
            '
            'btnStandard
            '
            Me.btnStandard.DialogResult = System.Windows.Forms.DialogResult.Yes
            resources.ApplyResources(Me.btnStandard, "btnStandard")
            Me.btnStandard.Name = "btnStandard"
            Me.btnStandard.UseVisualStyleBackColor = True
            '
            'btnRestricted
            '
            Me.btnRestricted.DialogResult = System.Windows.Forms.DialogResult.No
            resources.ApplyResources(Me.btnRestricted, "btnRestricted")
            Me.btnRestricted.Name = "btnRestricted"
            Me.btnRestricted.UseVisualStyleBackColor = True
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            resources.ApplyResources(Me.btnCancel, "btnCancel")
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.UseVisualStyleBackColor = True
            '
            'NSReportDialog
            '
            Me.AcceptButton = Me.btnStandard
            Me.CancelButton = Me.btnCancel
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnRestricted)
            Me.Controls.Add(Me.btnStandard)
            Me.Controls.Add(Me.lblInfo)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "NSReportDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)

        End Sub
        Private lblInfo As System.Windows.Forms.Label
        Private btnStandard As System.Windows.Forms.Button
        Private btnRestricted As System.Windows.Forms.Button
        Private btnCancel As System.Windows.Forms.Button
    End Class
End Namespace
