Namespace Controls
Partial Class IndicatorDisplayPanel
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IndicatorDisplayPanel))
        Me.lblSSF4AZ = New System.Windows.Forms.Label()
        Me.lblBMI4AZ = New System.Windows.Forms.Label()
        Me.lblTSF4AZ = New System.Windows.Forms.Label()
        Me.lblW4AZ = New System.Windows.Forms.Label()
        Me.lblMUAC4AZ = New System.Windows.Forms.Label()
        Me.lblLH4AZ = New System.Windows.Forms.Label()
        Me.lblHC4AZ = New System.Windows.Forms.Label()
        Me.lblW4LHZ = New System.Windows.Forms.Label()
        Me.lblSSF4AP = New System.Windows.Forms.Label()
        Me.lblBMI4AP = New System.Windows.Forms.Label()
        Me.lblTSF4AP = New System.Windows.Forms.Label()
        Me.lblW4AP = New System.Windows.Forms.Label()
        Me.lblMUAC4AP = New System.Windows.Forms.Label()
        Me.lblLH4AP = New System.Windows.Forms.Label()
        Me.lblHC4AP = New System.Windows.Forms.Label()
        Me.lblW4LHP = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.btnSSF4A = New System.Windows.Forms.Button()
        Me.btnBMI4A = New System.Windows.Forms.Button()
        Me.btnTSF4A = New System.Windows.Forms.Button()
        Me.btnW4A = New System.Windows.Forms.Button()
        Me.btnMUAC4A = New System.Windows.Forms.Button()
        Me.btnLH4A = New System.Windows.Forms.Button()
        Me.btnHC4A = New System.Windows.Forms.Button()
        Me.btnW4LH = New System.Windows.Forms.Button()
        Me.lblScale2ndSet = New System.Windows.Forms.Label()
        Me.lblScale1stSet = New System.Windows.Forms.Label()
        Me.lblTSF4A = New System.Windows.Forms.Label()
        Me.lblBMI4A = New System.Windows.Forms.Label()
        Me.lblSSF4A = New System.Windows.Forms.Label()
        Me.lblW4A = New System.Windows.Forms.Label()
        Me.lblHC4A = New System.Windows.Forms.Label()
        Me.lblLH4A = New System.Windows.Forms.Label()
        Me.lblMUAC4A = New System.Windows.Forms.Label()
        Me.lblW4LH = New System.Windows.Forms.Label()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tkbBMI4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbLH4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbSSF4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbTSF4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbMUAC4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbW4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbHC4A = New VelleRa.PC.Controls.TrackbarX()
        Me.tkbW4LH = New VelleRa.PC.Controls.TrackbarX()
        CType(Me.tkbBMI4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbLH4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbSSF4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbTSF4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbMUAC4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbW4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbHC4A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tkbW4LH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSSF4AZ
        '
        Me.lblSSF4AZ.AccessibleDescription = Nothing
        Me.lblSSF4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblSSF4AZ, "lblSSF4AZ")
        Me.lblSSF4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblSSF4AZ.Font = Nothing
        Me.lblSSF4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSSF4AZ.Name = "lblSSF4AZ"
        Me.toolTip.SetToolTip(Me.lblSSF4AZ, resources.GetString("lblSSF4AZ.ToolTip"))
        '
        'lblBMI4AZ
        '
        Me.lblBMI4AZ.AccessibleDescription = Nothing
        Me.lblBMI4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblBMI4AZ, "lblBMI4AZ")
        Me.lblBMI4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblBMI4AZ.Font = Nothing
        Me.lblBMI4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBMI4AZ.Name = "lblBMI4AZ"
        Me.toolTip.SetToolTip(Me.lblBMI4AZ, resources.GetString("lblBMI4AZ.ToolTip"))
        '
        'lblTSF4AZ
        '
        Me.lblTSF4AZ.AccessibleDescription = Nothing
        Me.lblTSF4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblTSF4AZ, "lblTSF4AZ")
        Me.lblTSF4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblTSF4AZ.Font = Nothing
        Me.lblTSF4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTSF4AZ.Name = "lblTSF4AZ"
        Me.toolTip.SetToolTip(Me.lblTSF4AZ, resources.GetString("lblTSF4AZ.ToolTip"))
        '
        'lblW4AZ
        '
        Me.lblW4AZ.AccessibleDescription = Nothing
        Me.lblW4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4AZ, "lblW4AZ")
        Me.lblW4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblW4AZ.Font = Nothing
        Me.lblW4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblW4AZ.Name = "lblW4AZ"
        Me.toolTip.SetToolTip(Me.lblW4AZ, resources.GetString("lblW4AZ.ToolTip"))
        '
        'lblMUAC4AZ
        '
        Me.lblMUAC4AZ.AccessibleDescription = Nothing
        Me.lblMUAC4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblMUAC4AZ, "lblMUAC4AZ")
        Me.lblMUAC4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblMUAC4AZ.Font = Nothing
        Me.lblMUAC4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMUAC4AZ.Name = "lblMUAC4AZ"
        Me.toolTip.SetToolTip(Me.lblMUAC4AZ, resources.GetString("lblMUAC4AZ.ToolTip"))
        '
        'lblLH4AZ
        '
        Me.lblLH4AZ.AccessibleDescription = Nothing
        Me.lblLH4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblLH4AZ, "lblLH4AZ")
        Me.lblLH4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblLH4AZ.Font = Nothing
        Me.lblLH4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLH4AZ.Name = "lblLH4AZ"
        Me.toolTip.SetToolTip(Me.lblLH4AZ, resources.GetString("lblLH4AZ.ToolTip"))
        '
        'lblHC4AZ
        '
        Me.lblHC4AZ.AccessibleDescription = Nothing
        Me.lblHC4AZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblHC4AZ, "lblHC4AZ")
        Me.lblHC4AZ.BackColor = System.Drawing.Color.Silver
        Me.lblHC4AZ.Font = Nothing
        Me.lblHC4AZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHC4AZ.Name = "lblHC4AZ"
        Me.toolTip.SetToolTip(Me.lblHC4AZ, resources.GetString("lblHC4AZ.ToolTip"))
        '
        'lblW4LHZ
        '
        Me.lblW4LHZ.AccessibleDescription = Nothing
        Me.lblW4LHZ.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4LHZ, "lblW4LHZ")
        Me.lblW4LHZ.BackColor = System.Drawing.Color.Silver
        Me.lblW4LHZ.Font = Nothing
        Me.lblW4LHZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblW4LHZ.Name = "lblW4LHZ"
        Me.toolTip.SetToolTip(Me.lblW4LHZ, resources.GetString("lblW4LHZ.ToolTip"))
        '
        'lblSSF4AP
        '
        Me.lblSSF4AP.AccessibleDescription = Nothing
        Me.lblSSF4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblSSF4AP, "lblSSF4AP")
        Me.lblSSF4AP.Font = Nothing
        Me.lblSSF4AP.Name = "lblSSF4AP"
        Me.toolTip.SetToolTip(Me.lblSSF4AP, resources.GetString("lblSSF4AP.ToolTip"))
        '
        'lblBMI4AP
        '
        Me.lblBMI4AP.AccessibleDescription = Nothing
        Me.lblBMI4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblBMI4AP, "lblBMI4AP")
        Me.lblBMI4AP.Font = Nothing
        Me.lblBMI4AP.Name = "lblBMI4AP"
        Me.toolTip.SetToolTip(Me.lblBMI4AP, resources.GetString("lblBMI4AP.ToolTip"))
        '
        'lblTSF4AP
        '
        Me.lblTSF4AP.AccessibleDescription = Nothing
        Me.lblTSF4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblTSF4AP, "lblTSF4AP")
        Me.lblTSF4AP.Font = Nothing
        Me.lblTSF4AP.Name = "lblTSF4AP"
        Me.toolTip.SetToolTip(Me.lblTSF4AP, resources.GetString("lblTSF4AP.ToolTip"))
        '
        'lblW4AP
        '
        Me.lblW4AP.AccessibleDescription = Nothing
        Me.lblW4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4AP, "lblW4AP")
        Me.lblW4AP.Font = Nothing
        Me.lblW4AP.Name = "lblW4AP"
        Me.toolTip.SetToolTip(Me.lblW4AP, resources.GetString("lblW4AP.ToolTip"))
        '
        'lblMUAC4AP
        '
        Me.lblMUAC4AP.AccessibleDescription = Nothing
        Me.lblMUAC4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblMUAC4AP, "lblMUAC4AP")
        Me.lblMUAC4AP.Font = Nothing
        Me.lblMUAC4AP.Name = "lblMUAC4AP"
        Me.toolTip.SetToolTip(Me.lblMUAC4AP, resources.GetString("lblMUAC4AP.ToolTip"))
        '
        'lblLH4AP
        '
        Me.lblLH4AP.AccessibleDescription = Nothing
        Me.lblLH4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblLH4AP, "lblLH4AP")
        Me.lblLH4AP.Font = Nothing
        Me.lblLH4AP.Name = "lblLH4AP"
        Me.toolTip.SetToolTip(Me.lblLH4AP, resources.GetString("lblLH4AP.ToolTip"))
        '
        'lblHC4AP
        '
        Me.lblHC4AP.AccessibleDescription = Nothing
        Me.lblHC4AP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblHC4AP, "lblHC4AP")
        Me.lblHC4AP.Font = Nothing
        Me.lblHC4AP.Name = "lblHC4AP"
        Me.toolTip.SetToolTip(Me.lblHC4AP, resources.GetString("lblHC4AP.ToolTip"))
        '
        'lblW4LHP
        '
        Me.lblW4LHP.AccessibleDescription = Nothing
        Me.lblW4LHP.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4LHP, "lblW4LHP")
        Me.lblW4LHP.Font = Nothing
        Me.lblW4LHP.Name = "lblW4LHP"
        Me.toolTip.SetToolTip(Me.lblW4LHP, resources.GetString("lblW4LHP.ToolTip"))
        '
        'label15
        '
        Me.label15.AccessibleDescription = Nothing
        Me.label15.AccessibleName = Nothing
        resources.ApplyResources(Me.label15, "label15")
        Me.label15.Name = "label15"
        Me.toolTip.SetToolTip(Me.label15, resources.GetString("label15.ToolTip"))
        '
        'label19
        '
        Me.label19.AccessibleDescription = Nothing
        Me.label19.AccessibleName = Nothing
        resources.ApplyResources(Me.label19, "label19")
        Me.label19.Name = "label19"
        Me.toolTip.SetToolTip(Me.label19, resources.GetString("label19.ToolTip"))
        '
        'label13
        '
        Me.label13.AccessibleDescription = Nothing
        Me.label13.AccessibleName = Nothing
        resources.ApplyResources(Me.label13, "label13")
        Me.label13.Name = "label13"
        Me.toolTip.SetToolTip(Me.label13, resources.GetString("label13.ToolTip"))
        '
        'label12
        '
        Me.label12.AccessibleDescription = Nothing
        Me.label12.AccessibleName = Nothing
        resources.ApplyResources(Me.label12, "label12")
        Me.label12.Name = "label12"
        Me.toolTip.SetToolTip(Me.label12, resources.GetString("label12.ToolTip"))
        '
        'btnSSF4A
        '
        Me.btnSSF4A.AccessibleDescription = Nothing
        Me.btnSSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnSSF4A, "btnSSF4A")
        Me.btnSSF4A.BackgroundImage = Nothing
        Me.btnSSF4A.FlatAppearance.BorderSize = 0
        Me.btnSSF4A.Font = Nothing
        Me.btnSSF4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnSSF4A.Name = "btnSSF4A"
        Me.toolTip.SetToolTip(Me.btnSSF4A, resources.GetString("btnSSF4A.ToolTip"))
        Me.btnSSF4A.UseVisualStyleBackColor = True
        AddHandler Me.btnSSF4A.Click, AddressOf Me.btnSSF4A_Click
        '
        'btnBMI4A
        '
        Me.btnBMI4A.AccessibleDescription = Nothing
        Me.btnBMI4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnBMI4A, "btnBMI4A")
        Me.btnBMI4A.BackgroundImage = Nothing
        Me.btnBMI4A.FlatAppearance.BorderSize = 0
        Me.btnBMI4A.Font = Nothing
        Me.btnBMI4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnBMI4A.Name = "btnBMI4A"
        Me.toolTip.SetToolTip(Me.btnBMI4A, resources.GetString("btnBMI4A.ToolTip"))
        Me.btnBMI4A.UseVisualStyleBackColor = True
        AddHandler Me.btnBMI4A.Click, AddressOf Me.btnBMI4A_Click
        '
        'btnTSF4A
        '
        Me.btnTSF4A.AccessibleDescription = Nothing
        Me.btnTSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnTSF4A, "btnTSF4A")
        Me.btnTSF4A.BackgroundImage = Nothing
        Me.btnTSF4A.FlatAppearance.BorderSize = 0
        Me.btnTSF4A.Font = Nothing
        Me.btnTSF4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnTSF4A.Name = "btnTSF4A"
        Me.toolTip.SetToolTip(Me.btnTSF4A, resources.GetString("btnTSF4A.ToolTip"))
        Me.btnTSF4A.UseVisualStyleBackColor = True
        AddHandler Me.btnTSF4A.Click, AddressOf Me.btnTSF4A_Click
        '
        'btnW4A
        '
        Me.btnW4A.AccessibleDescription = Nothing
        Me.btnW4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnW4A, "btnW4A")
        Me.btnW4A.BackgroundImage = Nothing
        Me.btnW4A.FlatAppearance.BorderSize = 0
        Me.btnW4A.Font = Nothing
        Me.btnW4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnW4A.Name = "btnW4A"
        Me.toolTip.SetToolTip(Me.btnW4A, resources.GetString("btnW4A.ToolTip"))
        Me.btnW4A.UseVisualStyleBackColor = True
        AddHandler Me.btnW4A.Click, AddressOf Me.btnW4A_Click
        '
        'btnMUAC4A
        '
        Me.btnMUAC4A.AccessibleDescription = Nothing
        Me.btnMUAC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnMUAC4A, "btnMUAC4A")
        Me.btnMUAC4A.BackgroundImage = Nothing
        Me.btnMUAC4A.FlatAppearance.BorderSize = 0
        Me.btnMUAC4A.Font = Nothing
        Me.btnMUAC4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnMUAC4A.Name = "btnMUAC4A"
        Me.toolTip.SetToolTip(Me.btnMUAC4A, resources.GetString("btnMUAC4A.ToolTip"))
        Me.btnMUAC4A.UseVisualStyleBackColor = True
        AddHandler Me.btnMUAC4A.Click, AddressOf Me.btnMUAC4A_Click
        '
        'btnLH4A
        '
        Me.btnLH4A.AccessibleDescription = Nothing
        Me.btnLH4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnLH4A, "btnLH4A")
        Me.btnLH4A.BackgroundImage = Nothing
        Me.btnLH4A.FlatAppearance.BorderSize = 0
        Me.btnLH4A.Font = Nothing
        Me.btnLH4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnLH4A.Name = "btnLH4A"
        Me.toolTip.SetToolTip(Me.btnLH4A, resources.GetString("btnLH4A.ToolTip"))
        Me.btnLH4A.UseVisualStyleBackColor = True
        AddHandler Me.btnLH4A.Click, AddressOf Me.btnLH4A_Click
        '
        'btnHC4A
        '
        Me.btnHC4A.AccessibleDescription = Nothing
        Me.btnHC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.btnHC4A, "btnHC4A")
        Me.btnHC4A.BackgroundImage = Nothing
        Me.btnHC4A.FlatAppearance.BorderSize = 0
        Me.btnHC4A.Font = Nothing
        Me.btnHC4A.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnHC4A.Name = "btnHC4A"
        Me.toolTip.SetToolTip(Me.btnHC4A, resources.GetString("btnHC4A.ToolTip"))
        Me.btnHC4A.UseVisualStyleBackColor = True
        AddHandler Me.btnHC4A.Click, AddressOf Me.btnHC4A_Click
        '
        'btnW4LH
        '
        Me.btnW4LH.AccessibleDescription = Nothing
        Me.btnW4LH.AccessibleName = Nothing
        resources.ApplyResources(Me.btnW4LH, "btnW4LH")
        Me.btnW4LH.BackgroundImage = Nothing
        Me.btnW4LH.FlatAppearance.BorderSize = 0
        Me.btnW4LH.Font = Nothing
        Me.btnW4LH.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
        Me.btnW4LH.Name = "btnW4LH"
        Me.toolTip.SetToolTip(Me.btnW4LH, resources.GetString("btnW4LH.ToolTip"))
        Me.btnW4LH.UseVisualStyleBackColor = True
        AddHandler Me.btnW4LH.Click, AddressOf Me.btnW4LH_Click
        '
        'lblScale2ndSet
        '
        Me.lblScale2ndSet.AccessibleDescription = Nothing
        Me.lblScale2ndSet.AccessibleName = Nothing
        resources.ApplyResources(Me.lblScale2ndSet, "lblScale2ndSet")
        Me.lblScale2ndSet.Font = Nothing
        Me.lblScale2ndSet.Name = "lblScale2ndSet"
        Me.toolTip.SetToolTip(Me.lblScale2ndSet, resources.GetString("lblScale2ndSet.ToolTip"))
        '
        'lblScale1stSet
        '
        Me.lblScale1stSet.AccessibleDescription = Nothing
        Me.lblScale1stSet.AccessibleName = Nothing
        resources.ApplyResources(Me.lblScale1stSet, "lblScale1stSet")
        Me.lblScale1stSet.Font = Nothing
        Me.lblScale1stSet.Name = "lblScale1stSet"
        Me.toolTip.SetToolTip(Me.lblScale1stSet, resources.GetString("lblScale1stSet.ToolTip"))
        '
        'lblTSF4A
        '
        Me.lblTSF4A.AccessibleDescription = Nothing
        Me.lblTSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblTSF4A, "lblTSF4A")
        Me.lblTSF4A.Font = Nothing
        Me.lblTSF4A.Name = "lblTSF4A"
        Me.toolTip.SetToolTip(Me.lblTSF4A, resources.GetString("lblTSF4A.ToolTip"))
        '
        'lblBMI4A
        '
        Me.lblBMI4A.AccessibleDescription = Nothing
        Me.lblBMI4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblBMI4A, "lblBMI4A")
        Me.lblBMI4A.Font = Nothing
        Me.lblBMI4A.Name = "lblBMI4A"
        Me.toolTip.SetToolTip(Me.lblBMI4A, resources.GetString("lblBMI4A.ToolTip"))
        '
        'lblSSF4A
        '
        Me.lblSSF4A.AccessibleDescription = Nothing
        Me.lblSSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblSSF4A, "lblSSF4A")
        Me.lblSSF4A.Font = Nothing
        Me.lblSSF4A.Name = "lblSSF4A"
        Me.toolTip.SetToolTip(Me.lblSSF4A, resources.GetString("lblSSF4A.ToolTip"))
        '
        'lblW4A
        '
        Me.lblW4A.AccessibleDescription = Nothing
        Me.lblW4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4A, "lblW4A")
        Me.lblW4A.Font = Nothing
        Me.lblW4A.Name = "lblW4A"
        Me.toolTip.SetToolTip(Me.lblW4A, resources.GetString("lblW4A.ToolTip"))
        '
        'lblHC4A
        '
        Me.lblHC4A.AccessibleDescription = Nothing
        Me.lblHC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblHC4A, "lblHC4A")
        Me.lblHC4A.Font = Nothing
        Me.lblHC4A.Name = "lblHC4A"
        Me.toolTip.SetToolTip(Me.lblHC4A, resources.GetString("lblHC4A.ToolTip"))
        '
        'lblLH4A
        '
        Me.lblLH4A.AccessibleDescription = Nothing
        Me.lblLH4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblLH4A, "lblLH4A")
        Me.lblLH4A.Font = Nothing
        Me.lblLH4A.Name = "lblLH4A"
        Me.toolTip.SetToolTip(Me.lblLH4A, resources.GetString("lblLH4A.ToolTip"))
        '
        'lblMUAC4A
        '
        Me.lblMUAC4A.AccessibleDescription = Nothing
        Me.lblMUAC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.lblMUAC4A, "lblMUAC4A")
        Me.lblMUAC4A.Font = Nothing
        Me.lblMUAC4A.Name = "lblMUAC4A"
        Me.toolTip.SetToolTip(Me.lblMUAC4A, resources.GetString("lblMUAC4A.ToolTip"))
        '
        'lblW4LH
        '
        Me.lblW4LH.AccessibleDescription = Nothing
        Me.lblW4LH.AccessibleName = Nothing
        resources.ApplyResources(Me.lblW4LH, "lblW4LH")
        Me.lblW4LH.Font = Nothing
        Me.lblW4LH.Name = "lblW4LH"
        Me.toolTip.SetToolTip(Me.lblW4LH, resources.GetString("lblW4LH.ToolTip"))
        '
        'tkbBMI4A
        '
        Me.tkbBMI4A.AccessibleDescription = Nothing
        Me.tkbBMI4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbBMI4A, "tkbBMI4A")
        Me.tkbBMI4A.BackgroundImage = Nothing
        Me.tkbBMI4A.Font = Nothing
        Me.tkbBMI4A.Maximum = 100
        Me.tkbBMI4A.Name = "tkbBMI4A"
        Me.tkbBMI4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbBMI4A, resources.GetString("tkbBMI4A.ToolTip"))
        Me.tkbBMI4A.Value = 50
        '
        'tkbLH4A
        '
        Me.tkbLH4A.AccessibleDescription = Nothing
        Me.tkbLH4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbLH4A, "tkbLH4A")
        Me.tkbLH4A.BackgroundImage = Nothing
        Me.tkbLH4A.Font = Nothing
        Me.tkbLH4A.Maximum = 100
        Me.tkbLH4A.Name = "tkbLH4A"
        Me.tkbLH4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbLH4A, resources.GetString("tkbLH4A.ToolTip"))
        Me.tkbLH4A.Value = 50
        '
        'tkbSSF4A
        '
        Me.tkbSSF4A.AccessibleDescription = Nothing
        Me.tkbSSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbSSF4A, "tkbSSF4A")
        Me.tkbSSF4A.BackgroundImage = Nothing
        Me.tkbSSF4A.Font = Nothing
        Me.tkbSSF4A.Maximum = 100
        Me.tkbSSF4A.Name = "tkbSSF4A"
        Me.tkbSSF4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbSSF4A, resources.GetString("tkbSSF4A.ToolTip"))
        Me.tkbSSF4A.Value = 50
        '
        'tkbTSF4A
        '
        Me.tkbTSF4A.AccessibleDescription = Nothing
        Me.tkbTSF4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbTSF4A, "tkbTSF4A")
        Me.tkbTSF4A.BackgroundImage = Nothing
        Me.tkbTSF4A.Font = Nothing
        Me.tkbTSF4A.Maximum = 100
        Me.tkbTSF4A.Name = "tkbTSF4A"
        Me.tkbTSF4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbTSF4A, resources.GetString("tkbTSF4A.ToolTip"))
        Me.tkbTSF4A.Value = 50
        '
        'tkbMUAC4A
        '
        Me.tkbMUAC4A.AccessibleDescription = Nothing
        Me.tkbMUAC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbMUAC4A, "tkbMUAC4A")
        Me.tkbMUAC4A.BackgroundImage = Nothing
        Me.tkbMUAC4A.Font = Nothing
        Me.tkbMUAC4A.Maximum = 100
        Me.tkbMUAC4A.Name = "tkbMUAC4A"
        Me.tkbMUAC4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbMUAC4A, resources.GetString("tkbMUAC4A.ToolTip"))
        Me.tkbMUAC4A.Value = 50
        '
        'tkbW4A
        '
        Me.tkbW4A.AccessibleDescription = Nothing
        Me.tkbW4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbW4A, "tkbW4A")
        Me.tkbW4A.BackgroundImage = Nothing
        Me.tkbW4A.Font = Nothing
        Me.tkbW4A.Maximum = 100
        Me.tkbW4A.Name = "tkbW4A"
        Me.tkbW4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbW4A, resources.GetString("tkbW4A.ToolTip"))
        Me.tkbW4A.Value = 50
        '
        'tkbHC4A
        '
        Me.tkbHC4A.AccessibleDescription = Nothing
        Me.tkbHC4A.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbHC4A, "tkbHC4A")
        Me.tkbHC4A.BackgroundImage = Nothing
        Me.tkbHC4A.Font = Nothing
        Me.tkbHC4A.Maximum = 100
        Me.tkbHC4A.Name = "tkbHC4A"
        Me.tkbHC4A.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbHC4A, resources.GetString("tkbHC4A.ToolTip"))
        Me.tkbHC4A.Value = 50
        '
        'tkbW4LH
        '
        Me.tkbW4LH.AccessibleDescription = Nothing
        Me.tkbW4LH.AccessibleName = Nothing
        resources.ApplyResources(Me.tkbW4LH, "tkbW4LH")
        Me.tkbW4LH.BackgroundImage = Nothing
        Me.tkbW4LH.Font = Nothing
        Me.tkbW4LH.Maximum = 100
        Me.tkbW4LH.Name = "tkbW4LH"
        Me.tkbW4LH.TickFrequency = 25
        Me.toolTip.SetToolTip(Me.tkbW4LH, resources.GetString("tkbW4LH.ToolTip"))
        Me.tkbW4LH.Value = 50
        '
        'IndicatorDisplayPanel
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.lblLH4AP)
        Me.Controls.Add(Me.lblBMI4AP)
        Me.Controls.Add(Me.lblScale1stSet)
        Me.Controls.Add(Me.tkbBMI4A)
        Me.Controls.Add(Me.tkbLH4A)
        Me.Controls.Add(Me.lblSSF4AP)
        Me.Controls.Add(Me.lblTSF4AP)
        Me.Controls.Add(Me.lblW4AP)
        Me.Controls.Add(Me.lblMUAC4AP)
        Me.Controls.Add(Me.lblHC4AP)
        Me.Controls.Add(Me.lblW4LHP)
        Me.Controls.Add(Me.lblSSF4AZ)
        Me.Controls.Add(Me.lblBMI4AZ)
        Me.Controls.Add(Me.lblTSF4AZ)
        Me.Controls.Add(Me.lblW4AZ)
        Me.Controls.Add(Me.lblMUAC4AZ)
        Me.Controls.Add(Me.lblLH4AZ)
        Me.Controls.Add(Me.lblHC4AZ)
        Me.Controls.Add(Me.lblW4LHZ)
        Me.Controls.Add(Me.label15)
        Me.Controls.Add(Me.label19)
        Me.Controls.Add(Me.label13)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.btnSSF4A)
        Me.Controls.Add(Me.btnBMI4A)
        Me.Controls.Add(Me.btnTSF4A)
        Me.Controls.Add(Me.btnW4A)
        Me.Controls.Add(Me.btnMUAC4A)
        Me.Controls.Add(Me.btnLH4A)
        Me.Controls.Add(Me.btnHC4A)
        Me.Controls.Add(Me.btnW4LH)
        Me.Controls.Add(Me.lblScale2ndSet)
        Me.Controls.Add(Me.tkbSSF4A)
        Me.Controls.Add(Me.tkbTSF4A)
        Me.Controls.Add(Me.tkbMUAC4A)
        Me.Controls.Add(Me.tkbW4A)
        Me.Controls.Add(Me.tkbHC4A)
        Me.Controls.Add(Me.tkbW4LH)
        Me.Controls.Add(Me.lblTSF4A)
        Me.Controls.Add(Me.lblBMI4A)
        Me.Controls.Add(Me.lblSSF4A)
        Me.Controls.Add(Me.lblW4A)
        Me.Controls.Add(Me.lblHC4A)
        Me.Controls.Add(Me.lblLH4A)
        Me.Controls.Add(Me.lblMUAC4A)
        Me.Controls.Add(Me.lblW4LH)
        Me.Font = Nothing
        Me.Name = "IndicatorDisplayPanel"
        Me.toolTip.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.tkbBMI4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbLH4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbSSF4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbTSF4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbMUAC4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbW4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbHC4A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tkbW4LH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private lblSSF4AZ As System.Windows.Forms.Label
    Private lblBMI4AZ As System.Windows.Forms.Label
    Private lblTSF4AZ As System.Windows.Forms.Label
    Private lblW4AZ As System.Windows.Forms.Label
    Private lblMUAC4AZ As System.Windows.Forms.Label
    Private lblLH4AZ As System.Windows.Forms.Label
    Private lblHC4AZ As System.Windows.Forms.Label
    Private lblW4LHZ As System.Windows.Forms.Label
    Private lblSSF4AP As System.Windows.Forms.Label
    Private lblBMI4AP As System.Windows.Forms.Label
    Private lblTSF4AP As System.Windows.Forms.Label
    Private lblW4AP As System.Windows.Forms.Label
    Private lblMUAC4AP As System.Windows.Forms.Label
    Private lblLH4AP As System.Windows.Forms.Label
    Private lblHC4AP As System.Windows.Forms.Label
    Private lblW4LHP As System.Windows.Forms.Label
    Private label15 As System.Windows.Forms.Label
    Private label19 As System.Windows.Forms.Label
    Private label13 As System.Windows.Forms.Label
    Private label12 As System.Windows.Forms.Label
    Private btnSSF4A As System.Windows.Forms.Button
    Private btnBMI4A As System.Windows.Forms.Button
    Private btnTSF4A As System.Windows.Forms.Button
    Private btnW4A As System.Windows.Forms.Button
    Private btnMUAC4A As System.Windows.Forms.Button
    Private btnLH4A As System.Windows.Forms.Button
    Private btnHC4A As System.Windows.Forms.Button
    Private btnW4LH As System.Windows.Forms.Button
    Private lblScale2ndSet As System.Windows.Forms.Label
    Private lblScale1stSet As System.Windows.Forms.Label
    Private tkbSSF4A As TrackbarX
    Private tkbTSF4A As TrackbarX
    Private tkbBMI4A As TrackbarX
    Private tkbMUAC4A As TrackbarX
    Private tkbW4A As TrackbarX
    Private tkbHC4A As TrackbarX
    Private tkbLH4A As TrackbarX
    Private tkbW4LH As TrackbarX
    Private lblTSF4A As System.Windows.Forms.Label
    Private lblBMI4A As System.Windows.Forms.Label
    Private lblSSF4A As System.Windows.Forms.Label
    Private lblW4A As System.Windows.Forms.Label
    Private lblHC4A As System.Windows.Forms.Label
    Private lblLH4A As System.Windows.Forms.Label
    Private lblMUAC4A As System.Windows.Forms.Label
    Private lblW4LH As System.Windows.Forms.Label
    Private toolTip As System.Windows.Forms.ToolTip
End Class
End Namespace
