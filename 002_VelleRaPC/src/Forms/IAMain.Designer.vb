Namespace Forms
Partial Class IAMain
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
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IAMain))
    Me.pnlLeft = New System.Windows.Forms.Panel()
    Me.pnlBottomButtons = New System.Windows.Forms.Panel()
    Me.btnDeselectAll = New System.Windows.Forms.Button()
    Me.btnSelectAll = New System.Windows.Forms.Button()
    Me.pnlLeftContent = New System.Windows.Forms.Panel()
    Me.clbChildren = New System.Windows.Forms.CheckedListBox()
    Me.tsChildren = New System.Windows.Forms.ToolStrip()
    Me.tsbChildrenNew = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenOpen = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenDelete = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenArchive = New System.Windows.Forms.ToolStripButton()
    Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbChildrenBack = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenSearch = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenRestore = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenViewArchive = New System.Windows.Forms.ToolStripButton()
    Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbChildrenImport = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildrenExport = New System.Windows.Forms.ToolStripButton()
    Me.pnlChildrenLabel = New System.Windows.Forms.Panel()
    Me.lblChildrenList = New System.Windows.Forms.Label()
    Me.pnlRight = New System.Windows.Forms.Panel()
    Me.pnlIndicators = New System.Windows.Forms.Panel()
    Me.pnlIndicatorsContent = New System.Windows.Forms.Panel()
    Me.indicatorDisplayPanel = New VelleRa.PC.Controls.IndicatorDisplayPanel()
    Me.pnlIndicatorsLabel = New System.Windows.Forms.Panel()
    Me.lblIndicatorsTitle = New System.Windows.Forms.Label()
    Me.pnlVisits = New System.Windows.Forms.Panel()
    Me.pnlVisitContent = New System.Windows.Forms.Panel()
    Me.dgvVisits = New System.Windows.Forms.DataGridView()
    Me.colVisitDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colObeserverId = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colWeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colOedema = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colIsRecumbent = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colHC = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colMUAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colTSF = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colSSF = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.colMM = New System.Windows.Forms.DataGridViewImageColumn()
    Me.tsVisits = New System.Windows.Forms.ToolStrip()
    Me.tsbVisitNew = New System.Windows.Forms.ToolStripButton()
    Me.tsbVisitOpen = New System.Windows.Forms.ToolStripButton()
    Me.tsbVisitDelete = New System.Windows.Forms.ToolStripButton()
    Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbVisitGraph = New System.Windows.Forms.ToolStripButton()
    Me.tslNbVisits = New System.Windows.Forms.ToolStripLabel()
    Me.pnlVisitsLabel = New System.Windows.Forms.Panel()
    Me.lblVisits = New System.Windows.Forms.Label()
    Me.pnlData = New System.Windows.Forms.Panel()
    Me.nudChildID = New VelleRa.PC.Controls.NumericUpDownX()
    Me.btnAddressNew = New System.Windows.Forms.Button()
    Me.btnFatherNew = New System.Windows.Forms.Button()
    Me.btnMotherNew = New System.Windows.Forms.Button()
    Me.btnAddressEdit = New System.Windows.Forms.Button()
    Me.btnFatherEdit = New System.Windows.Forms.Button()
    Me.btnMotherEdit = New System.Windows.Forms.Button()
    Me.groupBox1 = New System.Windows.Forms.GroupBox()
    Me.lblAge = New System.Windows.Forms.Label()
    Me.cbDateIsUnknown = New System.Windows.Forms.CheckBox()
    Me.cbDateIsApprox = New System.Windows.Forms.CheckBox()
    Me.dtpDateOfBirth = New System.Windows.Forms.DateTimePicker()
    Me.label32 = New System.Windows.Forms.Label()
    Me.cmbAddress = New System.Windows.Forms.ComboBox()
    Me.cmbFather = New System.Windows.Forms.ComboBox()
    Me.cmbMother = New System.Windows.Forms.ComboBox()
    Me.txtNotes = New System.Windows.Forms.TextBox()
    Me.rbSexMale = New System.Windows.Forms.RadioButton()
    Me.rbSexFemale = New System.Windows.Forms.RadioButton()
    Me.txtLastName = New System.Windows.Forms.TextBox()
    Me.label5 = New System.Windows.Forms.Label()
    Me.label4 = New System.Windows.Forms.Label()
    Me.label3 = New System.Windows.Forms.Label()
    Me.txtFirstName = New System.Windows.Forms.TextBox()
    Me.label9 = New System.Windows.Forms.Label()
    Me.lblAddressInfo = New System.Windows.Forms.Label()
    Me.label10 = New System.Windows.Forms.Label()
    Me.lblFatherInfo = New System.Windows.Forms.Label()
    Me.label33 = New System.Windows.Forms.Label()
    Me.lblMotherInfo = New System.Windows.Forms.Label()
    Me.label7 = New System.Windows.Forms.Label()
    Me.lblFirstName = New System.Windows.Forms.Label()
    Me.tsChild = New System.Windows.Forms.ToolStrip()
    Me.tsbChildSave = New System.Windows.Forms.ToolStripButton()
    Me.tsbChildCancel = New System.Windows.Forms.ToolStripButton()
    Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbChildReport = New System.Windows.Forms.ToolStripButton()
    Me.pnlSelectedChildLabel = New System.Windows.Forms.Panel()
    Me.lblChildTitle = New System.Windows.Forms.Label()
    Me.msMain = New System.Windows.Forms.MenuStrip()
    Me.individualAssessmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.addNewChildToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.miChildrenDelete = New System.Windows.Forms.ToolStripMenuItem()
    Me.miChildrenArchive = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.miSearch = New System.Windows.Forms.ToolStripMenuItem()
    Me.miViewArchive = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
    Me.miManageAddData = New System.Windows.Forms.ToolStripMenuItem()
    Me.miOptions = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    Me.importFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.miChildrenExport = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    Me.miClose = New System.Windows.Forms.ToolStripMenuItem()
    Me.selectedChildToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.miSave = New System.Windows.Forms.ToolStripMenuItem()
    Me.miCancel = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
    Me.miChildReport = New System.Windows.Forms.ToolStripMenuItem()
    Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.miHelp = New System.Windows.Forms.ToolStripMenuItem()
    Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
    Me.sfdExport = New System.Windows.Forms.SaveFileDialog()
    Me.sfdReport = New System.Windows.Forms.SaveFileDialog()
    Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.pnlLeft.SuspendLayout
    Me.pnlBottomButtons.SuspendLayout
    Me.pnlLeftContent.SuspendLayout
    Me.tsChildren.SuspendLayout
    Me.pnlChildrenLabel.SuspendLayout
    Me.pnlRight.SuspendLayout
    Me.pnlIndicators.SuspendLayout
    Me.pnlIndicatorsContent.SuspendLayout
    Me.pnlIndicatorsLabel.SuspendLayout
    Me.pnlVisits.SuspendLayout
    Me.pnlVisitContent.SuspendLayout
    CType(Me.dgvVisits,System.ComponentModel.ISupportInitialize).BeginInit
    Me.tsVisits.SuspendLayout
    Me.pnlVisitsLabel.SuspendLayout
    Me.pnlData.SuspendLayout
    CType(Me.nudChildID,System.ComponentModel.ISupportInitialize).BeginInit
    Me.groupBox1.SuspendLayout
    Me.tsChild.SuspendLayout
    Me.pnlSelectedChildLabel.SuspendLayout
    Me.msMain.SuspendLayout
    Me.SuspendLayout
    '
    'pnlLeft
    '
    Me.pnlLeft.Controls.Add(Me.pnlBottomButtons)
    Me.pnlLeft.Controls.Add(Me.pnlLeftContent)
    Me.pnlLeft.Controls.Add(Me.pnlChildrenLabel)
    resources.ApplyResources(Me.pnlLeft, "pnlLeft")
    Me.pnlLeft.Name = "pnlLeft"
    '
    'pnlBottomButtons
    '
    Me.pnlBottomButtons.Controls.Add(Me.btnDeselectAll)
    Me.pnlBottomButtons.Controls.Add(Me.btnSelectAll)
    resources.ApplyResources(Me.pnlBottomButtons, "pnlBottomButtons")
    Me.pnlBottomButtons.Name = "pnlBottomButtons"
    '
    'btnDeselectAll
    '
    resources.ApplyResources(Me.btnDeselectAll, "btnDeselectAll")
    Me.btnDeselectAll.Name = "btnDeselectAll"
    Me.btnDeselectAll.UseVisualStyleBackColor = true
    AddHandler Me.btnDeselectAll.Click, AddressOf Me.btnDeselectAll_Click
    '
    'btnSelectAll
    '
    resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
    Me.btnSelectAll.Name = "btnSelectAll"
    Me.btnSelectAll.UseVisualStyleBackColor = true
    AddHandler Me.btnSelectAll.Click, AddressOf Me.btnSelectAll_Click
    '
    'pnlLeftContent
    '
    resources.ApplyResources(Me.pnlLeftContent, "pnlLeftContent")
    Me.pnlLeftContent.Controls.Add(Me.clbChildren)
    Me.pnlLeftContent.Controls.Add(Me.tsChildren)
    Me.pnlLeftContent.Name = "pnlLeftContent"
    '
    'clbChildren
    '
    resources.ApplyResources(Me.clbChildren, "clbChildren")
    Me.clbChildren.FormattingEnabled = true
    Me.clbChildren.Name = "clbChildren"
    AddHandler Me.clbChildren.SelectedIndexChanged, AddressOf Me.clbChildren_SelectedIndexChanged
    AddHandler Me.clbChildren.DoubleClick, AddressOf Me.clbChildren_DoubleClick
    '
    'tsChildren
    '
    Me.tsChildren.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tsChildren.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbChildrenNew, Me.tsbChildrenOpen, Me.tsbChildrenDelete, Me.tsbChildrenArchive, Me.toolStripSeparator2, Me.tsbChildrenBack, Me.tsbChildrenSearch, Me.tsbChildrenRestore, Me.tsbChildrenViewArchive, Me.toolStripSeparator3, Me.tsbChildrenImport, Me.tsbChildrenExport})
    resources.ApplyResources(Me.tsChildren, "tsChildren")
    Me.tsChildren.Name = "tsChildren"
    Me.tsChildren.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
    '
    'tsbChildrenNew
    '
    Me.tsbChildrenNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenNew.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNew
    resources.ApplyResources(Me.tsbChildrenNew, "tsbChildrenNew")
    Me.tsbChildrenNew.Name = "tsbChildrenNew"
    AddHandler Me.tsbChildrenNew.Click, AddressOf Me.tsbChildrenNew_Click
    '
    'tsbChildrenOpen
    '
    Me.tsbChildrenOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenOpen.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Open
    resources.ApplyResources(Me.tsbChildrenOpen, "tsbChildrenOpen")
    Me.tsbChildrenOpen.Name = "tsbChildrenOpen"
    AddHandler Me.tsbChildrenOpen.Click, AddressOf Me.tsbChildrenOpen_Click
    '
    'tsbChildrenDelete
    '
    Me.tsbChildrenDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenDelete.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Delete
    resources.ApplyResources(Me.tsbChildrenDelete, "tsbChildrenDelete")
    Me.tsbChildrenDelete.Name = "tsbChildrenDelete"
    AddHandler Me.tsbChildrenDelete.Click, AddressOf Me.tsbChildrenDelete_Click
    '
    'tsbChildrenArchive
    '
    Me.tsbChildrenArchive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenArchive.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_ArchiveAdd
    resources.ApplyResources(Me.tsbChildrenArchive, "tsbChildrenArchive")
    Me.tsbChildrenArchive.Name = "tsbChildrenArchive"
    AddHandler Me.tsbChildrenArchive.Click, AddressOf Me.tsbChildrenArchive_Click
    '
    'toolStripSeparator2
    '
    Me.toolStripSeparator2.Name = "toolStripSeparator2"
    resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
    '
    'tsbChildrenBack
    '
    Me.tsbChildrenBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenBack.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Back
    resources.ApplyResources(Me.tsbChildrenBack, "tsbChildrenBack")
    Me.tsbChildrenBack.Name = "tsbChildrenBack"
    AddHandler Me.tsbChildrenBack.Click, AddressOf Me.tsbChildrenBack_Click
    '
    'tsbChildrenSearch
    '
    Me.tsbChildrenSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenSearch.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Search
    resources.ApplyResources(Me.tsbChildrenSearch, "tsbChildrenSearch")
    Me.tsbChildrenSearch.Name = "tsbChildrenSearch"
    AddHandler Me.tsbChildrenSearch.Click, AddressOf Me.tsbChildrenSearch_Click
    '
    'tsbChildrenRestore
    '
    Me.tsbChildrenRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.tsbChildrenRestore, "tsbChildrenRestore")
    Me.tsbChildrenRestore.Name = "tsbChildrenRestore"
    AddHandler Me.tsbChildrenRestore.Click, AddressOf Me.tsbChildrenRestore_Click
    '
    'tsbChildrenViewArchive
    '
    Me.tsbChildrenViewArchive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenViewArchive.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Archive
    resources.ApplyResources(Me.tsbChildrenViewArchive, "tsbChildrenViewArchive")
    Me.tsbChildrenViewArchive.Name = "tsbChildrenViewArchive"
    AddHandler Me.tsbChildrenViewArchive.Click, AddressOf Me.tsbChildrenViewArchive_Click
    '
    'toolStripSeparator3
    '
    Me.toolStripSeparator3.Name = "toolStripSeparator3"
    resources.ApplyResources(Me.toolStripSeparator3, "toolStripSeparator3")
    '
    'tsbChildrenImport
    '
    Me.tsbChildrenImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenImport.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Import
    resources.ApplyResources(Me.tsbChildrenImport, "tsbChildrenImport")
    Me.tsbChildrenImport.Name = "tsbChildrenImport"
    AddHandler Me.tsbChildrenImport.Click, AddressOf Me.tsbChildrenImport_Click
    '
    'tsbChildrenExport
    '
    Me.tsbChildrenExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildrenExport.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Export
    resources.ApplyResources(Me.tsbChildrenExport, "tsbChildrenExport")
    Me.tsbChildrenExport.Name = "tsbChildrenExport"
    AddHandler Me.tsbChildrenExport.Click, AddressOf Me.tsbChildrenExport_Click
    '
    'pnlChildrenLabel
    '
    Me.pnlChildrenLabel.BackColor = System.Drawing.Color.Gray
    Me.pnlChildrenLabel.Controls.Add(Me.lblChildrenList)
    resources.ApplyResources(Me.pnlChildrenLabel, "pnlChildrenLabel")
    Me.pnlChildrenLabel.Name = "pnlChildrenLabel"
    '
    'lblChildrenList
    '
    resources.ApplyResources(Me.lblChildrenList, "lblChildrenList")
    Me.lblChildrenList.BackColor = System.Drawing.Color.LightSteelBlue
    Me.lblChildrenList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer))
    Me.lblChildrenList.Name = "lblChildrenList"
    '
    'pnlRight
    '
    Me.pnlRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.pnlRight.Controls.Add(Me.pnlIndicators)
    Me.pnlRight.Controls.Add(Me.pnlVisits)
    Me.pnlRight.Controls.Add(Me.pnlData)
    Me.pnlRight.Controls.Add(Me.pnlSelectedChildLabel)
    resources.ApplyResources(Me.pnlRight, "pnlRight")
    Me.pnlRight.Name = "pnlRight"
    '
    'pnlIndicators
    '
    Me.pnlIndicators.Controls.Add(Me.pnlIndicatorsContent)
    Me.pnlIndicators.Controls.Add(Me.pnlIndicatorsLabel)
    resources.ApplyResources(Me.pnlIndicators, "pnlIndicators")
    Me.pnlIndicators.Name = "pnlIndicators"
    '
    'pnlIndicatorsContent
    '
    Me.pnlIndicatorsContent.Controls.Add(Me.indicatorDisplayPanel)
    resources.ApplyResources(Me.pnlIndicatorsContent, "pnlIndicatorsContent")
    Me.pnlIndicatorsContent.Name = "pnlIndicatorsContent"
    '
    'indicatorDisplayPanel
    '
    resources.ApplyResources(Me.indicatorDisplayPanel, "indicatorDisplayPanel")
    Me.indicatorDisplayPanel.Name = "indicatorDisplayPanel"
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedTSF4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedTSF4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedMUAC4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedMUAC4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedSSF4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedSSF4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedW4LH, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedW4L
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedHC4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedHC4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedW4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedW4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedBMI4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedBMI4A
    AddHandler Me.indicatorDisplayPanel.GraphButtonClickedLH4A, AddressOf Me.indicatorDisplayPanel_GraphButtonClickedH4A
    '
    'pnlIndicatorsLabel
    '
    Me.pnlIndicatorsLabel.BackColor = System.Drawing.Color.Gray
    Me.pnlIndicatorsLabel.Controls.Add(Me.lblIndicatorsTitle)
    resources.ApplyResources(Me.pnlIndicatorsLabel, "pnlIndicatorsLabel")
    Me.pnlIndicatorsLabel.Name = "pnlIndicatorsLabel"
    '
    'lblIndicatorsTitle
    '
    resources.ApplyResources(Me.lblIndicatorsTitle, "lblIndicatorsTitle")
    Me.lblIndicatorsTitle.BackColor = System.Drawing.Color.LightSteelBlue
    Me.lblIndicatorsTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer))
    Me.lblIndicatorsTitle.Name = "lblIndicatorsTitle"
    '
    'pnlVisits
    '
    Me.pnlVisits.Controls.Add(Me.pnlVisitContent)
    Me.pnlVisits.Controls.Add(Me.pnlVisitsLabel)
    resources.ApplyResources(Me.pnlVisits, "pnlVisits")
    Me.pnlVisits.Name = "pnlVisits"
    '
    'pnlVisitContent
    '
    Me.pnlVisitContent.Controls.Add(Me.dgvVisits)
    Me.pnlVisitContent.Controls.Add(Me.tsVisits)
    resources.ApplyResources(Me.pnlVisitContent, "pnlVisitContent")
    Me.pnlVisitContent.Name = "pnlVisitContent"
    '
    'dgvVisits
    '
    Me.dgvVisits.AllowUserToAddRows = false
    Me.dgvVisits.AllowUserToDeleteRows = false
    Me.dgvVisits.AllowUserToResizeRows = false
    resources.ApplyResources(Me.dgvVisits, "dgvVisits")
    Me.dgvVisits.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
    Me.dgvVisits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvVisits.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colVisitDate, Me.colObeserverId, Me.colWeight, Me.colOedema, Me.colIsRecumbent, Me.colHeight, Me.colHC, Me.colMUAC, Me.colTSF, Me.colSSF, Me.colMM})
    Me.dgvVisits.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvVisits.Name = "dgvVisits"
    Me.dgvVisits.ReadOnly = true
    Me.dgvVisits.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
    Me.dgvVisits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgvVisits.VirtualMode = true
    AddHandler Me.dgvVisits.RowEnter, AddressOf Me.dgvVisits_RowEnter
    AddHandler Me.dgvVisits.CellDoubleClick, AddressOf Me.dgvVisits_CellDoubleClick
    AddHandler Me.dgvVisits.CellValueNeeded, AddressOf Me.dgvVisits_CellValueNeeded
    '
    'colVisitDate
    '
    resources.ApplyResources(Me.colVisitDate, "colVisitDate")
    Me.colVisitDate.Name = "colVisitDate"
    Me.colVisitDate.ReadOnly = true
    '
    'colObeserverId
    '
    resources.ApplyResources(Me.colObeserverId, "colObeserverId")
    Me.colObeserverId.Name = "colObeserverId"
    Me.colObeserverId.ReadOnly = true
    '
    'colWeight
    '
    resources.ApplyResources(Me.colWeight, "colWeight")
    Me.colWeight.Name = "colWeight"
    Me.colWeight.ReadOnly = true
    '
    'colOedema
    '
    resources.ApplyResources(Me.colOedema, "colOedema")
    Me.colOedema.Name = "colOedema"
    Me.colOedema.ReadOnly = true
    '
    'colIsRecumbent
    '
    resources.ApplyResources(Me.colIsRecumbent, "colIsRecumbent")
    Me.colIsRecumbent.Name = "colIsRecumbent"
    Me.colIsRecumbent.ReadOnly = true
    '
    'colHeight
    '
    resources.ApplyResources(Me.colHeight, "colHeight")
    Me.colHeight.Name = "colHeight"
    Me.colHeight.ReadOnly = true
    '
    'colHC
    '
    resources.ApplyResources(Me.colHC, "colHC")
    Me.colHC.Name = "colHC"
    Me.colHC.ReadOnly = true
    '
    'colMUAC
    '
    resources.ApplyResources(Me.colMUAC, "colMUAC")
    Me.colMUAC.Name = "colMUAC"
    Me.colMUAC.ReadOnly = true
    '
    'colTSF
    '
    resources.ApplyResources(Me.colTSF, "colTSF")
    Me.colTSF.Name = "colTSF"
    Me.colTSF.ReadOnly = true
    '
    'colSSF
    '
    resources.ApplyResources(Me.colSSF, "colSSF")
    Me.colSSF.Name = "colSSF"
    Me.colSSF.ReadOnly = true
    '
    'colMM
    '
    resources.ApplyResources(Me.colMM, "colMM")
    Me.colMM.Name = "colMM"
    Me.colMM.ReadOnly = true
    Me.colMM.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
    Me.colMM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
    '
    'tsVisits
    '
    Me.tsVisits.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tsVisits.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbVisitNew, Me.tsbVisitOpen, Me.tsbVisitDelete, Me.toolStripSeparator1, Me.tsbVisitGraph, Me.tslNbVisits})
    resources.ApplyResources(Me.tsVisits, "tsVisits")
    Me.tsVisits.Name = "tsVisits"
    '
    'tsbVisitNew
    '
    Me.tsbVisitNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbVisitNew.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNew
    resources.ApplyResources(Me.tsbVisitNew, "tsbVisitNew")
    Me.tsbVisitNew.Name = "tsbVisitNew"
    AddHandler Me.tsbVisitNew.Click, AddressOf Me.tsbVisitNew_Click
    '
    'tsbVisitOpen
    '
    Me.tsbVisitOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbVisitOpen.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Open
    resources.ApplyResources(Me.tsbVisitOpen, "tsbVisitOpen")
    Me.tsbVisitOpen.Name = "tsbVisitOpen"
    AddHandler Me.tsbVisitOpen.Click, AddressOf Me.tsbVisitOpen_Click
    '
    'tsbVisitDelete
    '
    Me.tsbVisitDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbVisitDelete.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Delete
    resources.ApplyResources(Me.tsbVisitDelete, "tsbVisitDelete")
    Me.tsbVisitDelete.Name = "tsbVisitDelete"
    AddHandler Me.tsbVisitDelete.Click, AddressOf Me.tsbVisitDelete_Click
    '
    'toolStripSeparator1
    '
    Me.toolStripSeparator1.Name = "toolStripSeparator1"
    resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
    '
    'tsbVisitGraph
    '
    Me.tsbVisitGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbVisitGraph.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Graphs
    resources.ApplyResources(Me.tsbVisitGraph, "tsbVisitGraph")
    Me.tsbVisitGraph.Name = "tsbVisitGraph"
    AddHandler Me.tsbVisitGraph.Click, AddressOf Me.tsbVisitGraph_Click
    '
    'tslNbVisits
    '
    Me.tslNbVisits.Name = "tslNbVisits"
    resources.ApplyResources(Me.tslNbVisits, "tslNbVisits")
    '
    'pnlVisitsLabel
    '
    Me.pnlVisitsLabel.BackColor = System.Drawing.Color.Gray
    Me.pnlVisitsLabel.Controls.Add(Me.lblVisits)
    resources.ApplyResources(Me.pnlVisitsLabel, "pnlVisitsLabel")
    Me.pnlVisitsLabel.Name = "pnlVisitsLabel"
    '
    'lblVisits
    '
    resources.ApplyResources(Me.lblVisits, "lblVisits")
    Me.lblVisits.BackColor = System.Drawing.Color.LightSteelBlue
    Me.lblVisits.ForeColor = System.Drawing.Color.FromArgb(CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer))
    Me.lblVisits.Name = "lblVisits"
    '
    'pnlData
    '
    Me.pnlData.Controls.Add(Me.nudChildID)
    Me.pnlData.Controls.Add(Me.btnAddressNew)
    Me.pnlData.Controls.Add(Me.btnFatherNew)
    Me.pnlData.Controls.Add(Me.btnMotherNew)
    Me.pnlData.Controls.Add(Me.btnAddressEdit)
    Me.pnlData.Controls.Add(Me.btnFatherEdit)
    Me.pnlData.Controls.Add(Me.btnMotherEdit)
    Me.pnlData.Controls.Add(Me.groupBox1)
    Me.pnlData.Controls.Add(Me.cmbAddress)
    Me.pnlData.Controls.Add(Me.cmbFather)
    Me.pnlData.Controls.Add(Me.cmbMother)
    Me.pnlData.Controls.Add(Me.txtNotes)
    Me.pnlData.Controls.Add(Me.rbSexMale)
    Me.pnlData.Controls.Add(Me.rbSexFemale)
    Me.pnlData.Controls.Add(Me.txtLastName)
    Me.pnlData.Controls.Add(Me.label5)
    Me.pnlData.Controls.Add(Me.label4)
    Me.pnlData.Controls.Add(Me.label3)
    Me.pnlData.Controls.Add(Me.txtFirstName)
    Me.pnlData.Controls.Add(Me.label9)
    Me.pnlData.Controls.Add(Me.lblAddressInfo)
    Me.pnlData.Controls.Add(Me.label10)
    Me.pnlData.Controls.Add(Me.lblFatherInfo)
    Me.pnlData.Controls.Add(Me.label33)
    Me.pnlData.Controls.Add(Me.lblMotherInfo)
    Me.pnlData.Controls.Add(Me.label7)
    Me.pnlData.Controls.Add(Me.lblFirstName)
    Me.pnlData.Controls.Add(Me.tsChild)
    resources.ApplyResources(Me.pnlData, "pnlData")
    Me.pnlData.Name = "pnlData"
    '
    'nudChildID
    '
    Me.nudChildID.IsNullable = true
    resources.ApplyResources(Me.nudChildID, "nudChildID")
    Me.nudChildID.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
    Me.nudChildID.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
    Me.nudChildID.Name = "nudChildID"
    Me.nudChildID.Value = Nothing
    AddHandler Me.nudChildID.ValueChanged, AddressOf Me.nudChildID_ValueChanged
    '
    'btnAddressNew
    '
    Me.btnAddressNew.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnAddressNew, "btnAddressNew")
    Me.btnAddressNew.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNew
    Me.btnAddressNew.Name = "btnAddressNew"
    Me.toolTip.SetToolTip(Me.btnAddressNew, resources.GetString("btnAddressNew.ToolTip"))
    Me.btnAddressNew.UseVisualStyleBackColor = true
    AddHandler Me.btnAddressNew.Click, AddressOf Me.btnAddressNew_Click
    '
    'btnFatherNew
    '
    Me.btnFatherNew.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnFatherNew, "btnFatherNew")
    Me.btnFatherNew.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNew
    Me.btnFatherNew.Name = "btnFatherNew"
    Me.toolTip.SetToolTip(Me.btnFatherNew, resources.GetString("btnFatherNew.ToolTip"))
    Me.btnFatherNew.UseVisualStyleBackColor = true
    AddHandler Me.btnFatherNew.Click, AddressOf Me.btnFatherNew_Click
    '
    'btnMotherNew
    '
    Me.btnMotherNew.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnMotherNew, "btnMotherNew")
    Me.btnMotherNew.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_AddNew
    Me.btnMotherNew.Name = "btnMotherNew"
    Me.toolTip.SetToolTip(Me.btnMotherNew, resources.GetString("btnMotherNew.ToolTip"))
    Me.btnMotherNew.UseVisualStyleBackColor = true
    AddHandler Me.btnMotherNew.Click, AddressOf Me.btnMotherNew_Click
    '
    'btnAddressEdit
    '
    Me.btnAddressEdit.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnAddressEdit, "btnAddressEdit")
    Me.btnAddressEdit.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Edit
    Me.btnAddressEdit.Name = "btnAddressEdit"
    Me.toolTip.SetToolTip(Me.btnAddressEdit, resources.GetString("btnAddressEdit.ToolTip"))
    Me.btnAddressEdit.UseVisualStyleBackColor = true
    AddHandler Me.btnAddressEdit.Click, AddressOf Me.btnAddressEdit_Click
    '
    'btnFatherEdit
    '
    Me.btnFatherEdit.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnFatherEdit, "btnFatherEdit")
    Me.btnFatherEdit.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Edit
    Me.btnFatherEdit.Name = "btnFatherEdit"
    Me.toolTip.SetToolTip(Me.btnFatherEdit, resources.GetString("btnFatherEdit.ToolTip"))
    Me.btnFatherEdit.UseVisualStyleBackColor = true
    AddHandler Me.btnFatherEdit.Click, AddressOf Me.btnFatherEdit_Click
    '
    'btnMotherEdit
    '
    Me.btnMotherEdit.FlatAppearance.BorderSize = 0
    resources.ApplyResources(Me.btnMotherEdit, "btnMotherEdit")
    Me.btnMotherEdit.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Edit
    Me.btnMotherEdit.Name = "btnMotherEdit"
    Me.toolTip.SetToolTip(Me.btnMotherEdit, resources.GetString("btnMotherEdit.ToolTip"))
    Me.btnMotherEdit.UseVisualStyleBackColor = true
    AddHandler Me.btnMotherEdit.Click, AddressOf Me.btnMotherEdit_Click
    '
    'groupBox1
    '
    Me.groupBox1.Controls.Add(Me.lblAge)
    Me.groupBox1.Controls.Add(Me.cbDateIsUnknown)
    Me.groupBox1.Controls.Add(Me.cbDateIsApprox)
    Me.groupBox1.Controls.Add(Me.dtpDateOfBirth)
    Me.groupBox1.Controls.Add(Me.label32)
    resources.ApplyResources(Me.groupBox1, "groupBox1")
    Me.groupBox1.Name = "groupBox1"
    Me.groupBox1.TabStop = false
    '
    'lblAge
    '
    resources.ApplyResources(Me.lblAge, "lblAge")
    Me.lblAge.Name = "lblAge"
    '
    'cbDateIsUnknown
    '
    resources.ApplyResources(Me.cbDateIsUnknown, "cbDateIsUnknown")
    Me.cbDateIsUnknown.Name = "cbDateIsUnknown"
    Me.cbDateIsUnknown.UseVisualStyleBackColor = true
    AddHandler Me.cbDateIsUnknown.CheckedChanged, AddressOf Me.cbDateIsUnknown_CheckedChanged
    '
    'cbDateIsApprox
    '
    resources.ApplyResources(Me.cbDateIsApprox, "cbDateIsApprox")
    Me.cbDateIsApprox.Name = "cbDateIsApprox"
    Me.cbDateIsApprox.UseVisualStyleBackColor = true
    AddHandler Me.cbDateIsApprox.CheckedChanged, AddressOf Me.cbDateIsApprox_CheckedChanged
    '
    'dtpDateOfBirth
    '
    Me.dtpDateOfBirth.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    resources.ApplyResources(Me.dtpDateOfBirth, "dtpDateOfBirth")
    Me.dtpDateOfBirth.Name = "dtpDateOfBirth"
    AddHandler Me.dtpDateOfBirth.ValueChanged, AddressOf Me.dtpDateOfBirth_ValueChanged
    '
    'label32
    '
    resources.ApplyResources(Me.label32, "label32")
    Me.label32.Name = "label32"
    '
    'cmbAddress
    '
    Me.cmbAddress.FormattingEnabled = true
    resources.ApplyResources(Me.cmbAddress, "cmbAddress")
    Me.cmbAddress.Name = "cmbAddress"
    AddHandler Me.cmbAddress.SelectedIndexChanged, AddressOf Me.cmbAddress_SelectedIndexChanged
    '
    'cmbFather
    '
    Me.cmbFather.FormattingEnabled = true
    resources.ApplyResources(Me.cmbFather, "cmbFather")
    Me.cmbFather.Name = "cmbFather"
    AddHandler Me.cmbFather.SelectedIndexChanged, AddressOf Me.cmbFather_SelectedIndexChanged
    '
    'cmbMother
    '
    Me.cmbMother.FormattingEnabled = true
    resources.ApplyResources(Me.cmbMother, "cmbMother")
    Me.cmbMother.Name = "cmbMother"
    AddHandler Me.cmbMother.SelectedIndexChanged, AddressOf Me.cmbMother_SelectedIndexChanged
    '
    'txtNotes
    '
    resources.ApplyResources(Me.txtNotes, "txtNotes")
    Me.txtNotes.Name = "txtNotes"
    AddHandler Me.txtNotes.TextChanged, AddressOf Me.txtNotes_TextChanged
    '
    'rbSexMale
    '
    resources.ApplyResources(Me.rbSexMale, "rbSexMale")
    Me.rbSexMale.Name = "rbSexMale"
    Me.rbSexMale.TabStop = true
    Me.rbSexMale.UseVisualStyleBackColor = true
    AddHandler Me.rbSexMale.CheckedChanged, AddressOf Me.rbSex_CheckedChanged
    '
    'rbSexFemale
    '
    resources.ApplyResources(Me.rbSexFemale, "rbSexFemale")
    Me.rbSexFemale.Name = "rbSexFemale"
    Me.rbSexFemale.TabStop = true
    Me.rbSexFemale.UseVisualStyleBackColor = true
    AddHandler Me.rbSexFemale.CheckedChanged, AddressOf Me.rbSex_CheckedChanged
    '
    'txtLastName
    '
    resources.ApplyResources(Me.txtLastName, "txtLastName")
    Me.txtLastName.Name = "txtLastName"
    AddHandler Me.txtLastName.TextChanged, AddressOf Me.txtLastName_TextChanged
    '
    'label5
    '
    resources.ApplyResources(Me.label5, "label5")
    Me.label5.Name = "label5"
    '
    'label4
    '
    resources.ApplyResources(Me.label4, "label4")
    Me.label4.Name = "label4"
    '
    'label3
    '
    resources.ApplyResources(Me.label3, "label3")
    Me.label3.Name = "label3"
    '
    'txtFirstName
    '
    resources.ApplyResources(Me.txtFirstName, "txtFirstName")
    Me.txtFirstName.Name = "txtFirstName"
    AddHandler Me.txtFirstName.TextChanged, AddressOf Me.txtFirstName_TextChanged
    '
    'label9
    '
    resources.ApplyResources(Me.label9, "label9")
    Me.label9.Name = "label9"
    '
    'lblAddressInfo
    '
    resources.ApplyResources(Me.lblAddressInfo, "lblAddressInfo")
    Me.lblAddressInfo.ForeColor = System.Drawing.Color.DimGray
    Me.lblAddressInfo.Name = "lblAddressInfo"
    '
    'label10
    '
    resources.ApplyResources(Me.label10, "label10")
    Me.label10.Name = "label10"
    '
    'lblFatherInfo
    '
    resources.ApplyResources(Me.lblFatherInfo, "lblFatherInfo")
    Me.lblFatherInfo.ForeColor = System.Drawing.Color.DimGray
    Me.lblFatherInfo.Name = "lblFatherInfo"
    '
    'label33
    '
    resources.ApplyResources(Me.label33, "label33")
    Me.label33.Name = "label33"
    '
    'lblMotherInfo
    '
    Me.lblMotherInfo.BackColor = System.Drawing.SystemColors.Control
    resources.ApplyResources(Me.lblMotherInfo, "lblMotherInfo")
    Me.lblMotherInfo.ForeColor = System.Drawing.Color.DimGray
    Me.lblMotherInfo.Name = "lblMotherInfo"
    '
    'label7
    '
    resources.ApplyResources(Me.label7, "label7")
    Me.label7.Name = "label7"
    '
    'lblFirstName
    '
    resources.ApplyResources(Me.lblFirstName, "lblFirstName")
    Me.lblFirstName.Name = "lblFirstName"
    '
    'tsChild
    '
    Me.tsChild.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tsChild.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbChildSave, Me.tsbChildCancel, Me.toolStripSeparator4, Me.tsbChildReport})
    resources.ApplyResources(Me.tsChild, "tsChild")
    Me.tsChild.Name = "tsChild"
    '
    'tsbChildSave
    '
    Me.tsbChildSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildSave.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Save
    resources.ApplyResources(Me.tsbChildSave, "tsbChildSave")
    Me.tsbChildSave.Name = "tsbChildSave"
    AddHandler Me.tsbChildSave.Click, AddressOf Me.tsbChildSave_Click
    '
    'tsbChildCancel
    '
    Me.tsbChildCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildCancel.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Cancel
    resources.ApplyResources(Me.tsbChildCancel, "tsbChildCancel")
    Me.tsbChildCancel.Name = "tsbChildCancel"
    AddHandler Me.tsbChildCancel.Click, AddressOf Me.tsbChildCancel_Click
    '
    'toolStripSeparator4
    '
    Me.toolStripSeparator4.Name = "toolStripSeparator4"
    resources.ApplyResources(Me.toolStripSeparator4, "toolStripSeparator4")
    '
    'tsbChildReport
    '
    Me.tsbChildReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbChildReport.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Excel
    resources.ApplyResources(Me.tsbChildReport, "tsbChildReport")
    Me.tsbChildReport.Name = "tsbChildReport"
    AddHandler Me.tsbChildReport.Click, AddressOf Me.tsbChildReport_Click
    '
    'pnlSelectedChildLabel
    '
    Me.pnlSelectedChildLabel.BackColor = System.Drawing.Color.Gray
    Me.pnlSelectedChildLabel.Controls.Add(Me.lblChildTitle)
    resources.ApplyResources(Me.pnlSelectedChildLabel, "pnlSelectedChildLabel")
    Me.pnlSelectedChildLabel.Name = "pnlSelectedChildLabel"
    '
    'lblChildTitle
    '
    resources.ApplyResources(Me.lblChildTitle, "lblChildTitle")
    Me.lblChildTitle.BackColor = System.Drawing.Color.LightSteelBlue
    Me.lblChildTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer), CType(CType(48,Byte),Integer))
    Me.lblChildTitle.Name = "lblChildTitle"
    '
    'msMain
    '
    Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.individualAssessmentToolStripMenuItem, Me.selectedChildToolStripMenuItem, Me.helpToolStripMenuItem})
    resources.ApplyResources(Me.msMain, "msMain")
    Me.msMain.Name = "msMain"
    '
    'individualAssessmentToolStripMenuItem
    '
    Me.individualAssessmentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addNewChildToolStripMenuItem, Me.miChildrenDelete, Me.miChildrenArchive, Me.toolStripSeparator5, Me.miSearch, Me.miViewArchive, Me.toolStripSeparator9, Me.miManageAddData, Me.miOptions, Me.toolStripSeparator6, Me.importFromFileToolStripMenuItem, Me.miChildrenExport, Me.toolStripSeparator7, Me.miClose})
    Me.individualAssessmentToolStripMenuItem.Name = "individualAssessmentToolStripMenuItem"
    resources.ApplyResources(Me.individualAssessmentToolStripMenuItem, "individualAssessmentToolStripMenuItem")
    '
    'addNewChildToolStripMenuItem
    '
    Me.addNewChildToolStripMenuItem.Name = "addNewChildToolStripMenuItem"
    resources.ApplyResources(Me.addNewChildToolStripMenuItem, "addNewChildToolStripMenuItem")
    AddHandler Me.addNewChildToolStripMenuItem.Click, AddressOf Me.tsbChildrenNew_Click
    '
    'miChildrenDelete
    '
    Me.miChildrenDelete.Name = "miChildrenDelete"
    resources.ApplyResources(Me.miChildrenDelete, "miChildrenDelete")
    AddHandler Me.miChildrenDelete.Click, AddressOf Me.tsbChildrenDelete_Click
    '
    'miChildrenArchive
    '
    Me.miChildrenArchive.Name = "miChildrenArchive"
    resources.ApplyResources(Me.miChildrenArchive, "miChildrenArchive")
    AddHandler Me.miChildrenArchive.Click, AddressOf Me.tsbChildrenArchive_Click
    '
    'toolStripSeparator5
    '
    Me.toolStripSeparator5.Name = "toolStripSeparator5"
    resources.ApplyResources(Me.toolStripSeparator5, "toolStripSeparator5")
    '
    'miSearch
    '
    Me.miSearch.Name = "miSearch"
    resources.ApplyResources(Me.miSearch, "miSearch")
    AddHandler Me.miSearch.Click, AddressOf Me.tsbChildrenSearch_Click
    '
    'miViewArchive
    '
    Me.miViewArchive.Name = "miViewArchive"
    resources.ApplyResources(Me.miViewArchive, "miViewArchive")
    AddHandler Me.miViewArchive.Click, AddressOf Me.tsbChildrenViewArchive_Click
    '
    'toolStripSeparator9
    '
    Me.toolStripSeparator9.Name = "toolStripSeparator9"
    resources.ApplyResources(Me.toolStripSeparator9, "toolStripSeparator9")
    '
    'miManageAddData
    '
    Me.miManageAddData.Name = "miManageAddData"
    resources.ApplyResources(Me.miManageAddData, "miManageAddData")
    AddHandler Me.miManageAddData.Click, AddressOf Me.miManageAddData_Click
    '
    'miOptions
    '
    Me.miOptions.Name = "miOptions"
    resources.ApplyResources(Me.miOptions, "miOptions")
    AddHandler Me.miOptions.Click, AddressOf Me.miOptions_Click
    '
    'toolStripSeparator6
    '
    Me.toolStripSeparator6.Name = "toolStripSeparator6"
    resources.ApplyResources(Me.toolStripSeparator6, "toolStripSeparator6")
    '
    'importFromFileToolStripMenuItem
    '
    Me.importFromFileToolStripMenuItem.Name = "importFromFileToolStripMenuItem"
    resources.ApplyResources(Me.importFromFileToolStripMenuItem, "importFromFileToolStripMenuItem")
    AddHandler Me.importFromFileToolStripMenuItem.Click, AddressOf Me.tsbChildrenImport_Click
    '
    'miChildrenExport
    '
    Me.miChildrenExport.Name = "miChildrenExport"
    resources.ApplyResources(Me.miChildrenExport, "miChildrenExport")
    AddHandler Me.miChildrenExport.Click, AddressOf Me.tsbChildrenExport_Click
    '
    'toolStripSeparator7
    '
    Me.toolStripSeparator7.Name = "toolStripSeparator7"
    resources.ApplyResources(Me.toolStripSeparator7, "toolStripSeparator7")
    '
    'miClose
    '
    Me.miClose.Name = "miClose"
    resources.ApplyResources(Me.miClose, "miClose")
    AddHandler Me.miClose.Click, AddressOf Me.miClose_Click
    '
    'selectedChildToolStripMenuItem
    '
    Me.selectedChildToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSave, Me.miCancel, Me.toolStripSeparator8, Me.miChildReport})
    Me.selectedChildToolStripMenuItem.Name = "selectedChildToolStripMenuItem"
    resources.ApplyResources(Me.selectedChildToolStripMenuItem, "selectedChildToolStripMenuItem")
    '
    'miSave
    '
    Me.miSave.Name = "miSave"
    resources.ApplyResources(Me.miSave, "miSave")
    AddHandler Me.miSave.Click, AddressOf Me.tsbChildSave_Click
    '
    'miCancel
    '
    Me.miCancel.Name = "miCancel"
    resources.ApplyResources(Me.miCancel, "miCancel")
    AddHandler Me.miCancel.Click, AddressOf Me.tsbChildCancel_Click
    '
    'toolStripSeparator8
    '
    Me.toolStripSeparator8.Name = "toolStripSeparator8"
    resources.ApplyResources(Me.toolStripSeparator8, "toolStripSeparator8")
    '
    'miChildReport
    '
    Me.miChildReport.Name = "miChildReport"
    resources.ApplyResources(Me.miChildReport, "miChildReport")
    AddHandler Me.miChildReport.Click, AddressOf Me.tsbChildReport_Click
    '
    'helpToolStripMenuItem
    '
    Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelp})
    Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
    resources.ApplyResources(Me.helpToolStripMenuItem, "helpToolStripMenuItem")
    '
    'miHelp
    '
    Me.miHelp.Name = "miHelp"
    resources.ApplyResources(Me.miHelp, "miHelp")
    AddHandler Me.miHelp.Click, AddressOf Me.miHelp_Click
    '
    'openFileDialog
    '
    resources.ApplyResources(Me.openFileDialog, "openFileDialog")
    '
    'sfdExport
    '
    resources.ApplyResources(Me.sfdExport, "sfdExport")
    '
    'sfdReport
    '
    Me.sfdReport.FileName = "Report.txt"
    resources.ApplyResources(Me.sfdReport, "sfdReport")
    '
    'IAMain
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.pnlRight)
    Me.Controls.Add(Me.pnlLeft)
    Me.Controls.Add(Me.msMain)
    Me.Name = "IAMain"
    AddHandler Load, AddressOf Me.IAMain_Load
    AddHandler FormClosing, AddressOf Me.IAMain_FormClosing
    Me.pnlLeft.ResumeLayout(false)
    Me.pnlBottomButtons.ResumeLayout(false)
    Me.pnlLeftContent.ResumeLayout(false)
    Me.pnlLeftContent.PerformLayout
    Me.tsChildren.ResumeLayout(false)
    Me.tsChildren.PerformLayout
    Me.pnlChildrenLabel.ResumeLayout(false)
    Me.pnlRight.ResumeLayout(false)
    Me.pnlIndicators.ResumeLayout(false)
    Me.pnlIndicatorsContent.ResumeLayout(false)
    Me.pnlIndicatorsLabel.ResumeLayout(false)
    Me.pnlVisits.ResumeLayout(false)
    Me.pnlVisitContent.ResumeLayout(false)
    Me.pnlVisitContent.PerformLayout
    CType(Me.dgvVisits,System.ComponentModel.ISupportInitialize).EndInit
    Me.tsVisits.ResumeLayout(false)
    Me.tsVisits.PerformLayout
    Me.pnlVisitsLabel.ResumeLayout(false)
    Me.pnlData.ResumeLayout(false)
    Me.pnlData.PerformLayout
    CType(Me.nudChildID,System.ComponentModel.ISupportInitialize).EndInit
    Me.groupBox1.ResumeLayout(false)
    Me.groupBox1.PerformLayout
    Me.tsChild.ResumeLayout(false)
    Me.tsChild.PerformLayout
    Me.pnlSelectedChildLabel.ResumeLayout(false)
    Me.msMain.ResumeLayout(false)
    Me.msMain.PerformLayout
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
    Private pnlLeft As System.Windows.Forms.Panel
    Private tsChildren As System.Windows.Forms.ToolStrip
    Private pnlRight As System.Windows.Forms.Panel
    Private pnlLeftContent As System.Windows.Forms.Panel
    Private pnlChildrenLabel As System.Windows.Forms.Panel
    Private lblChildrenList As System.Windows.Forms.Label
    Private clbChildren As System.Windows.Forms.CheckedListBox
    Private tsbChildrenNew As System.Windows.Forms.ToolStripButton
    Private tsbChildrenDelete As System.Windows.Forms.ToolStripButton
    Private pnlBottomButtons As System.Windows.Forms.Panel
    Private btnDeselectAll As System.Windows.Forms.Button
    Private btnSelectAll As System.Windows.Forms.Button
    Private pnlData As System.Windows.Forms.Panel
    Private pnlSelectedChildLabel As System.Windows.Forms.Panel
    Private lblChildTitle As System.Windows.Forms.Label
    Private pnlIndicators As System.Windows.Forms.Panel
    Private pnlVisits As System.Windows.Forms.Panel
    Private pnlVisitContent As System.Windows.Forms.Panel
    Private pnlVisitsLabel As System.Windows.Forms.Panel
    Private lblVisits As System.Windows.Forms.Label
    Private tsChild As System.Windows.Forms.ToolStrip
    Private tsbChildSave As System.Windows.Forms.ToolStripButton
    Private tsbChildCancel As System.Windows.Forms.ToolStripButton
    Private pnlIndicatorsContent As System.Windows.Forms.Panel
    Private pnlIndicatorsLabel As System.Windows.Forms.Panel
    Private lblIndicatorsTitle As System.Windows.Forms.Label
    Private tsVisits As System.Windows.Forms.ToolStrip
    Private tsbVisitNew As System.Windows.Forms.ToolStripButton
    Private tsbVisitOpen As System.Windows.Forms.ToolStripButton
    Private lblFirstName As System.Windows.Forms.Label
    Private rbSexMale As System.Windows.Forms.RadioButton
    Private rbSexFemale As System.Windows.Forms.RadioButton
    Private txtLastName As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private txtFirstName As System.Windows.Forms.TextBox
    Private label7 As System.Windows.Forms.Label
    Private cmbMother As System.Windows.Forms.ComboBox
    Private txtNotes As System.Windows.Forms.TextBox
    Private label9 As System.Windows.Forms.Label
    Private dgvVisits As System.Windows.Forms.DataGridView
    Private tsbVisitDelete As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private tsbVisitGraph As System.Windows.Forms.ToolStripButton
    Private tsbChildrenSearch As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private tsbChildrenArchive As System.Windows.Forms.ToolStripButton
    Private tsbChildrenViewArchive As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private tsbChildrenImport As System.Windows.Forms.ToolStripButton
    Private tsbChildrenExport As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private tsbChildReport As System.Windows.Forms.ToolStripButton
    Private msMain As System.Windows.Forms.MenuStrip
    Private individualAssessmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addNewChildToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private miChildrenDelete As System.Windows.Forms.ToolStripMenuItem
    Private miChildrenArchive As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private miSearch As System.Windows.Forms.ToolStripMenuItem
    Private miViewArchive As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private importFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private miChildrenExport As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private miClose As System.Windows.Forms.ToolStripMenuItem
    Private selectedChildToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private miSave As System.Windows.Forms.ToolStripMenuItem
    Private miCancel As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private miChildReport As System.Windows.Forms.ToolStripMenuItem
    Private miHelp As System.Windows.Forms.ToolStripMenuItem
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private lblAge As System.Windows.Forms.Label
    Private cbDateIsUnknown As System.Windows.Forms.CheckBox
    Private cbDateIsApprox As System.Windows.Forms.CheckBox
    Private dtpDateOfBirth As System.Windows.Forms.DateTimePicker
    Private label32 As System.Windows.Forms.Label
    Private btnMotherNew As System.Windows.Forms.Button
    Private btnMotherEdit As System.Windows.Forms.Button
    Private btnAddressNew As System.Windows.Forms.Button
    Private btnFatherNew As System.Windows.Forms.Button
    Private btnAddressEdit As System.Windows.Forms.Button
    Private btnFatherEdit As System.Windows.Forms.Button
    Private cmbAddress As System.Windows.Forms.ComboBox
    Private cmbFather As System.Windows.Forms.ComboBox
    Private lblAddressInfo As System.Windows.Forms.Label
    Private label10 As System.Windows.Forms.Label
    Private lblFatherInfo As System.Windows.Forms.Label
    Private label33 As System.Windows.Forms.Label
    Private lblMotherInfo As System.Windows.Forms.Label
    Private tsbChildrenOpen As System.Windows.Forms.ToolStripButton
    Private tsbChildrenBack As System.Windows.Forms.ToolStripButton
    Private tsbChildrenRestore As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Private miManageAddData As System.Windows.Forms.ToolStripMenuItem
    Private indicatorDisplayPanel As VelleRa.PC.Controls.IndicatorDisplayPanel
    Private miOptions As System.Windows.Forms.ToolStripMenuItem
    Private nudChildID As VelleRa.PC.Controls.NumericUpDownX
    Private colVisitDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colObeserverId As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colWeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colOedema As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colIsRecumbent As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colHC As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colMUAC As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colTSF As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colSSF As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colMM As System.Windows.Forms.DataGridViewImageColumn
    Private openFileDialog As System.Windows.Forms.OpenFileDialog
    Private sfdExport As System.Windows.Forms.SaveFileDialog
    Private tslNbVisits As System.Windows.Forms.ToolStripLabel
    Private sfdReport As System.Windows.Forms.SaveFileDialog
    Private toolTip As System.Windows.Forms.ToolTip
End Class
End Namespace
