Imports NPlot.Windows

Namespace Forms

    Partial Class GraphDialog
        Inherits Controls.FormX

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphDialog))
            Me.toolStrip1 = New System.Windows.Forms.ToolStrip
            Me.tslIndicator = New System.Windows.Forms.ToolStripLabel
            Me.tscIndicator = New System.Windows.Forms.ToolStripComboBox
            Me.tss1 = New System.Windows.Forms.ToolStripSeparator
            Me.tscDisplay = New System.Windows.Forms.ToolStripComboBox
            Me.tss2 = New System.Windows.Forms.ToolStripSeparator
            Me.tslDrawMultiple = New System.Windows.Forms.ToolStripLabel
            Me.tscDrawMultiple = New System.Windows.Forms.ToolStripComboBox
            Me.tss3 = New System.Windows.Forms.ToolStripSeparator
            Me.tsbResetGraph = New System.Windows.Forms.ToolStripButton
            Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
            Me.tsbCopyToClipboard = New System.Windows.Forms.ToolStripButton
            Me.tsbPrint = New System.Windows.Forms.ToolStripButton
            Me.pnlGraph = New System.Windows.Forms.Panel
            Me.gSurface = New NPlot.Windows.PlotSurface2D
            Me.pnlLabel = New System.Windows.Forms.Panel
            Me.lblLegend6 = New System.Windows.Forms.Label
            Me.lblLegend5 = New System.Windows.Forms.Label
            Me.lblLegend4 = New System.Windows.Forms.Label
            Me.lblLegend3 = New System.Windows.Forms.Label
            Me.lblLegend2 = New System.Windows.Forms.Label
            Me.lblLegend1 = New System.Windows.Forms.Label
            Me.lblColor6 = New System.Windows.Forms.Label
            Me.lblColor5 = New System.Windows.Forms.Label
            Me.lblColor4 = New System.Windows.Forms.Label
            Me.lblColor3 = New System.Windows.Forms.Label
            Me.lblColor2 = New System.Windows.Forms.Label
            Me.lblColor1 = New System.Windows.Forms.Label
            Me.toolStrip1.SuspendLayout()
            Me.pnlGraph.SuspendLayout()
            Me.pnlLabel.SuspendLayout()
            Me.SuspendLayout()
            '
            'toolStrip1
            '
            Me.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
            Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslIndicator, Me.tscIndicator, Me.tss1, Me.tscDisplay, Me.tss2, Me.tslDrawMultiple, Me.tscDrawMultiple, Me.tss3, Me.tsbResetGraph, Me.toolStripSeparator1, Me.tsbCopyToClipboard, Me.tsbPrint})
            resources.ApplyResources(Me.toolStrip1, "toolStrip1")
            Me.toolStrip1.Name = "toolStrip1"
            '
            'tslIndicator
            '
            Me.tslIndicator.Name = "tslIndicator"
            resources.ApplyResources(Me.tslIndicator, "tslIndicator")
            '
            'tscIndicator
            '
            Me.tscIndicator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            resources.ApplyResources(Me.tscIndicator, "tscIndicator")
            Me.tscIndicator.Name = "tscIndicator"
            AddHandler Me.tscIndicator.SelectedIndexChanged, AddressOf Me.tscIndicator_SelectedIndexChanged
            '
            'tss1
            '
            Me.tss1.Name = "tss1"
            resources.ApplyResources(Me.tss1, "tss1")
            '
            'tscDisplay
            '
            Me.tscDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.tscDisplay.Name = "tscDisplay"
            resources.ApplyResources(Me.tscDisplay, "tscDisplay")
            AddHandler Me.tscDisplay.SelectedIndexChanged, AddressOf Me.tscDisplay_SelectedIndexChanged
            '
            'tss2
            '
            Me.tss2.Name = "tss2"
            resources.ApplyResources(Me.tss2, "tss2")
            '
            'tslDrawMultiple
            '
            Me.tslDrawMultiple.Name = "tslDrawMultiple"
            resources.ApplyResources(Me.tslDrawMultiple, "tslDrawMultiple")
            '
            'tscDrawMultiple
            '
            Me.tscDrawMultiple.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.tscDrawMultiple.Name = "tscDrawMultiple"
            resources.ApplyResources(Me.tscDrawMultiple, "tscDrawMultiple")
            AddHandler Me.tscDrawMultiple.SelectedIndexChanged, AddressOf Me.tscDrawMultiple_SelectedIndexChanged
            '
            'tss3
            '
            Me.tss3.Name = "tss3"
            resources.ApplyResources(Me.tss3, "tss3")
            '
            'tsbResetGraph
            '
            Me.tsbResetGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
            Me.tsbResetGraph.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_ResetGraph
            resources.ApplyResources(Me.tsbResetGraph, "tsbResetGraph")
            Me.tsbResetGraph.Name = "tsbResetGraph"
            AddHandler Me.tsbResetGraph.Click, AddressOf Me.tsbResetGraph_Click
            '
            'toolStripSeparator1
            '
            Me.toolStripSeparator1.Name = "toolStripSeparator1"
            resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
            '
            'tsbCopyToClipboard
            '
            Me.tsbCopyToClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
            Me.tsbCopyToClipboard.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Copy
            resources.ApplyResources(Me.tsbCopyToClipboard, "tsbCopyToClipboard")
            Me.tsbCopyToClipboard.Name = "tsbCopyToClipboard"
            AddHandler Me.tsbCopyToClipboard.Click, AddressOf Me.tsbCopyToClipboard_Click
            '
            'tsbPrint
            '
            Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
            Me.tsbPrint.Image = Global.VelleRa.PC.Properties.Resources.Mobile_Toolbar_Print
            resources.ApplyResources(Me.tsbPrint, "tsbPrint")
            Me.tsbPrint.Name = "tsbPrint"
            AddHandler Me.tsbPrint.Click, AddressOf Me.tsbPrint_Click
            '
            'pnlGraph
            '
            Me.pnlGraph.Controls.Add(Me.gSurface)
            resources.ApplyResources(Me.pnlGraph, "pnlGraph")
            Me.pnlGraph.Name = "pnlGraph"
            '
            'gSurface
            '
            Me.gSurface.AutoScaleAutoGeneratedAxes = False
            Me.gSurface.AutoScaleTitle = False
            Me.gSurface.BackColor = System.Drawing.SystemColors.ControlLightLight
            Me.gSurface.DateTimeToolTip = False
            resources.ApplyResources(Me.gSurface, "gSurface")
            Me.gSurface.Legend = Nothing
            Me.gSurface.LegendZOrder = -1
            Me.gSurface.Name = "gSurface"
            Me.gSurface.RightMenu = Nothing
            Me.gSurface.ShowCoordinates = True
            Me.gSurface.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
            Me.gSurface.Title = ""
            Me.gSurface.TitleFont = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
            Me.gSurface.XAxis1 = Nothing
            Me.gSurface.XAxis2 = Nothing
            Me.gSurface.YAxis1 = Nothing
            Me.gSurface.YAxis2 = Nothing
            '
            'pnlLabel
            '
            Me.pnlLabel.Controls.Add(Me.lblLegend6)
            Me.pnlLabel.Controls.Add(Me.lblLegend5)
            Me.pnlLabel.Controls.Add(Me.lblLegend4)
            Me.pnlLabel.Controls.Add(Me.lblLegend3)
            Me.pnlLabel.Controls.Add(Me.lblLegend2)
            Me.pnlLabel.Controls.Add(Me.lblLegend1)
            Me.pnlLabel.Controls.Add(Me.lblColor6)
            Me.pnlLabel.Controls.Add(Me.lblColor5)
            Me.pnlLabel.Controls.Add(Me.lblColor4)
            Me.pnlLabel.Controls.Add(Me.lblColor3)
            Me.pnlLabel.Controls.Add(Me.lblColor2)
            Me.pnlLabel.Controls.Add(Me.lblColor1)
            resources.ApplyResources(Me.pnlLabel, "pnlLabel")
            Me.pnlLabel.Name = "pnlLabel"
            '
            'lblLegend6
            '
            resources.ApplyResources(Me.lblLegend6, "lblLegend6")
            Me.lblLegend6.Name = "lblLegend6"
            '
            'lblLegend5
            '
            resources.ApplyResources(Me.lblLegend5, "lblLegend5")
            Me.lblLegend5.Name = "lblLegend5"
            '
            'lblLegend4
            '
            resources.ApplyResources(Me.lblLegend4, "lblLegend4")
            Me.lblLegend4.Name = "lblLegend4"
            '
            'lblLegend3
            '
            resources.ApplyResources(Me.lblLegend3, "lblLegend3")
            Me.lblLegend3.Name = "lblLegend3"
            '
            'lblLegend2
            '
            resources.ApplyResources(Me.lblLegend2, "lblLegend2")
            Me.lblLegend2.Name = "lblLegend2"
            '
            'lblLegend1
            '
            resources.ApplyResources(Me.lblLegend1, "lblLegend1")
            Me.lblLegend1.Name = "lblLegend1"
            '
            'lblColor6
            '
            Me.lblColor6.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor6, "lblColor6")
            Me.lblColor6.Name = "lblColor6"
            '
            'lblColor5
            '
            Me.lblColor5.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor5, "lblColor5")
            Me.lblColor5.Name = "lblColor5"
            '
            'lblColor4
            '
            Me.lblColor4.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor4, "lblColor4")
            Me.lblColor4.Name = "lblColor4"
            '
            'lblColor3
            '
            Me.lblColor3.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor3, "lblColor3")
            Me.lblColor3.Name = "lblColor3"
            '
            'lblColor2
            '
            Me.lblColor2.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor2, "lblColor2")
            Me.lblColor2.Name = "lblColor2"
            '
            'lblColor1
            '
            Me.lblColor1.BackColor = System.Drawing.Color.LightSalmon
            Me.lblColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            resources.ApplyResources(Me.lblColor1, "lblColor1")
            Me.lblColor1.Name = "lblColor1"
            '
            'GraphDialog
            '
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.pnlGraph)
            Me.Controls.Add(Me.pnlLabel)
            Me.Controls.Add(Me.toolStrip1)
            Me.MinimizeBox = False
            Me.Name = "GraphDialog"
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.toolStrip1.ResumeLayout(False)
            Me.toolStrip1.PerformLayout()
            Me.pnlGraph.ResumeLayout(False)
            Me.pnlLabel.ResumeLayout(False)
            Me.pnlLabel.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private toolStrip1 As System.Windows.Forms.ToolStrip
        Private tslIndicator As System.Windows.Forms.ToolStripLabel
        Private tscIndicator As System.Windows.Forms.ToolStripComboBox
        Private tss1 As System.Windows.Forms.ToolStripSeparator
        Private tscDisplay As System.Windows.Forms.ToolStripComboBox
        Private tss2 As System.Windows.Forms.ToolStripSeparator
        Private tsbCopyToClipboard As System.Windows.Forms.ToolStripButton
        Private tsbPrint As System.Windows.Forms.ToolStripButton
        Private pnlGraph As System.Windows.Forms.Panel
        Private gSurface As PlotSurface2D
        Private pnlLabel As System.Windows.Forms.Panel
        Private lblColor1 As System.Windows.Forms.Label
        Private lblColor6 As System.Windows.Forms.Label
        Private lblColor5 As System.Windows.Forms.Label
        Private lblColor4 As System.Windows.Forms.Label
        Private lblColor3 As System.Windows.Forms.Label
        Private lblColor2 As System.Windows.Forms.Label
        Private lblLegend6 As System.Windows.Forms.Label
        Private lblLegend5 As System.Windows.Forms.Label
        Private lblLegend4 As System.Windows.Forms.Label
        Private lblLegend3 As System.Windows.Forms.Label
        Private lblLegend2 As System.Windows.Forms.Label
        Private lblLegend1 As System.Windows.Forms.Label
        Private tslDrawMultiple As System.Windows.Forms.ToolStripLabel
        Private tscDrawMultiple As System.Windows.Forms.ToolStripComboBox
        Private tss3 As System.Windows.Forms.ToolStripSeparator
        Private tsbResetGraph As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    End Class

End Namespace
