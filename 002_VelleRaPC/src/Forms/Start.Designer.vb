Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Start
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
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
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Start))
            Me.lblVersion = New System.Windows.Forms.Label()
            Me.msMain = New System.Windows.Forms.MenuStrip()
            Me.applicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.miAC = New System.Windows.Forms.ToolStripMenuItem()
            Me.miIA = New System.Windows.Forms.ToolStripMenuItem()
            Me.miNS = New System.Windows.Forms.ToolStripMenuItem()
            Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
            Me.miSettings = New System.Windows.Forms.ToolStripMenuItem()
            Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
            Me.miExit = New System.Windows.Forms.ToolStripMenuItem()
            Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
            Me.miHelp = New System.Windows.Forms.ToolStripMenuItem()
            Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
            Me.miAbout = New System.Windows.Forms.ToolStripMenuItem()
            Me.btnNS = New System.Windows.Forms.Button()
            Me.btnIA = New System.Windows.Forms.Button()
            Me.btnAC = New System.Windows.Forms.Button()
            Me.pictureBox1 = New System.Windows.Forms.PictureBox()
            Me.msMain.SuspendLayout()
            CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblVersion
            '
            resources.ApplyResources(Me.lblVersion, "lblVersion")
            Me.lblVersion.ForeColor = System.Drawing.Color.Gray
            Me.lblVersion.Name = "lblVersion"
            '
            'msMain
            '
            Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.applicationToolStripMenuItem, Me.helpToolStripMenuItem})
            resources.ApplyResources(Me.msMain, "msMain")
            Me.msMain.Name = "msMain"
            '
            'applicationToolStripMenuItem
            '
            Me.applicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAC, Me.miIA, Me.miNS, Me.toolStripSeparator1, Me.miSettings, Me.toolStripSeparator2, Me.miExit})
            Me.applicationToolStripMenuItem.Name = "applicationToolStripMenuItem"
            resources.ApplyResources(Me.applicationToolStripMenuItem, "applicationToolStripMenuItem")
            '
            'miAC
            '
            Me.miAC.Name = "miAC"
            resources.ApplyResources(Me.miAC, "miAC")
            AddHandler Me.miAC.Click, AddressOf Me.btnAC_Click
            '
            'miIA
            '
            Me.miIA.Name = "miIA"
            resources.ApplyResources(Me.miIA, "miIA")
            AddHandler Me.miIA.Click, AddressOf Me.btnIA_Click
            '
            'miNS
            '
            Me.miNS.Name = "miNS"
            resources.ApplyResources(Me.miNS, "miNS")
            AddHandler Me.miNS.Click, AddressOf Me.btnNS_Click
            '
            'toolStripSeparator1
            '
            Me.toolStripSeparator1.Name = "toolStripSeparator1"
            resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
            '
            'miSettings
            '
            Me.miSettings.Name = "miSettings"
            resources.ApplyResources(Me.miSettings, "miSettings")
            AddHandler Me.miSettings.Click, AddressOf Me.miSettings_Click
            '
            'toolStripSeparator2
            '
            Me.toolStripSeparator2.Name = "toolStripSeparator2"
            resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
            '
            'miExit
            '
            Me.miExit.Name = "miExit"
            resources.ApplyResources(Me.miExit, "miExit")
            AddHandler Me.miExit.Click, AddressOf Me.miExit_Click
            '
            'helpToolStripMenuItem
            '
            Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelp, Me.toolStripSeparator3, Me.miAbout})
            Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
            resources.ApplyResources(Me.helpToolStripMenuItem, "helpToolStripMenuItem")
            '
            'miHelp
            '
            Me.miHelp.Name = "miHelp"
            resources.ApplyResources(Me.miHelp, "miHelp")
            AddHandler Me.miHelp.Click, AddressOf Me.miHelp_Click
            '
            'toolStripSeparator3
            '
            Me.toolStripSeparator3.Name = "toolStripSeparator3"
            resources.ApplyResources(Me.toolStripSeparator3, "toolStripSeparator3")
            '
            'miAbout
            '
            Me.miAbout.Name = "miAbout"
            resources.ApplyResources(Me.miAbout, "miAbout")
            AddHandler Me.miAbout.Click, AddressOf Me.miAbout_Click
            '
            'btnNS
            '
            Me.btnNS.Image = Global.VelleRa.PC.Properties.Resources.Mobile_NS
            resources.ApplyResources(Me.btnNS, "btnNS")
            Me.btnNS.Name = "btnNS"
            Me.btnNS.UseVisualStyleBackColor = True
            AddHandler Me.btnNS.Click, AddressOf Me.btnNS_Click
            '
            'btnIA
            '
            Me.btnIA.Image = Global.VelleRa.PC.Properties.Resources.Mobile_IA
            resources.ApplyResources(Me.btnIA, "btnIA")
            Me.btnIA.Name = "btnIA"
            Me.btnIA.UseVisualStyleBackColor = True
            AddHandler Me.btnIA.Click, AddressOf Me.btnIA_Click
            '
            'btnAC
            '
            Me.btnAC.Image = Global.VelleRa.PC.Properties.Resources.Mobile_AC
            resources.ApplyResources(Me.btnAC, "btnAC")
            Me.btnAC.Name = "btnAC"
            Me.btnAC.UseVisualStyleBackColor = True
            AddHandler Me.btnAC.Click, AddressOf Me.btnAC_Click
            '
            'pictureBox1
            '
            Me.pictureBox1.Image = Global.VelleRa.PC.Properties.Resources.Mobile_GrandTitle
            resources.ApplyResources(Me.pictureBox1, "pictureBox1")
            Me.pictureBox1.Name = "pictureBox1"
            Me.pictureBox1.TabStop = False
            '
            'Start
            '
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(233, Byte), Integer))
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.btnNS)
            Me.Controls.Add(Me.btnIA)
            Me.Controls.Add(Me.btnAC)
            Me.Controls.Add(Me.pictureBox1)
            Me.Controls.Add(Me.msMain)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MainMenuStrip = Me.msMain
            Me.MaximizeBox = False
            Me.Name = "Start"
            AddHandler Me.FormClosing, AddressOf Me.Start_FormClosing
            Me.msMain.ResumeLayout(False)
            Me.msMain.PerformLayout()
            CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private pictureBox1 As System.Windows.Forms.PictureBox
        Private btnAC As System.Windows.Forms.Button
        Private btnIA As System.Windows.Forms.Button
        Private btnNS As System.Windows.Forms.Button
        Private lblVersion As System.Windows.Forms.Label
        Private msMain As System.Windows.Forms.MenuStrip
        Private applicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private miAC As System.Windows.Forms.ToolStripMenuItem
        Private miIA As System.Windows.Forms.ToolStripMenuItem
        Private miNS As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Private miSettings As System.Windows.Forms.ToolStripMenuItem
        Private miExit As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Private helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private miHelp As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Private miAbout As System.Windows.Forms.ToolStripMenuItem
    End Class

End Namespace
