Namespace Forms
Partial Class Help
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Help))
        Me.webBrowser = New System.Windows.Forms.WebBrowser
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.pnlTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'webBrowser
        '
        Me.webBrowser.AllowWebBrowserDrop = False
        resources.ApplyResources(Me.webBrowser, "webBrowser")
        Me.webBrowser.IsWebBrowserContextMenuEnabled = False
        Me.webBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser.Name = "webBrowser"
        Me.webBrowser.WebBrowserShortcutsEnabled = False
        AddHandler Me.webBrowser.DocumentCompleted, AddressOf Me.webBrowser_DocumentCompleted
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblTitle.Name = "lblTitle"
        '
        'pnlTitle
        '
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.BackColor = System.Drawing.Color.Gray
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Name = "pnlTitle"
        '
        'Help
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.webBrowser)
        Me.Name = "Help"
        Me.pnlTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private webBrowser As System.Windows.Forms.WebBrowser
    Private lblTitle As System.Windows.Forms.Label
    Private pnlTitle As System.Windows.Forms.Panel

End Class
End Namespace
