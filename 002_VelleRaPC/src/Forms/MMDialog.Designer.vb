Namespace Forms
Partial Class MMDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MMDialog))
        Me.ilImages = New System.Windows.Forms.ImageList(Me.components)
        Me.lblMsg = New System.Windows.Forms.Label
        Me.pbSep = New System.Windows.Forms.PictureBox
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.pbSep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilImages
        '
        Me.ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ilImages, "ilImages")
        Me.ilImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblMsg
        '
        resources.ApplyResources(Me.lblMsg, "lblMsg")
        Me.lblMsg.Name = "lblMsg"
        '
        'pbSep
        '
        Me.pbSep.BackColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.pbSep, "pbSep")
        Me.pbSep.Name = "pbSep"
        Me.pbSep.TabStop = False
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        '
        'MMDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pbSep)
        Me.Controls.Add(Me.lblMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MMDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.pbSep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private ilImages As System.Windows.Forms.ImageList
    Private lblMsg As System.Windows.Forms.Label
    Private pbSep As System.Windows.Forms.PictureBox
    Private btnCancel As System.Windows.Forms.Button

End Class
End Namespace
