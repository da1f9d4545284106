Imports VelleRa.PC.Controls

Namespace Forms
    Partial Class AboutDialog
        Inherits FormX

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutDialog))
            Me.lblName = New System.Windows.Forms.Label
            Me.lblVersion = New System.Windows.Forms.Label
            Me.btnOK = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'lblName
            '
            resources.ApplyResources(Me.lblName, "lblName")
            Me.lblName.Name = "lblName"
            '
            'lblVersion
            '
            resources.ApplyResources(Me.lblVersion, "lblVersion")
            Me.lblVersion.Name = "lblVersion"
            '
            'btnOK
            '
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            resources.ApplyResources(Me.btnOK, "btnOK")
            Me.btnOK.Name = "btnOK"
            Me.btnOK.UseVisualStyleBackColor = True
            '
            'AboutDialog
            '
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnOK
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.lblName)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "AboutDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)

        End Sub
        Private lblName As System.Windows.Forms.Label
        Private lblVersion As System.Windows.Forms.Label
        Private btnOK As System.Windows.Forms.Button
    End Class
End Namespace
