Namespace Controls
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Wait
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wait))
            Me.lblInfo = New System.Windows.Forms.Label()
            Me.lblTitle = New System.Windows.Forms.Label()
            Me.pnl = New System.Windows.Forms.Panel()
            Me.sProgress = New SpinningProgress()
            Me.pnl.SuspendLayout()
            Me.SuspendLayout()
            '
            'lblInfo
            '
            resources.ApplyResources(Me.lblInfo, "lblInfo")
            Me.lblInfo.ForeColor = System.Drawing.Color.Black
            Me.lblInfo.Name = "lblInfo"
            '
            'lblTitle
            '
            resources.ApplyResources(Me.lblTitle, "lblTitle")
            Me.lblTitle.ForeColor = System.Drawing.Color.Black
            Me.lblTitle.Name = "lblTitle"
            '
            'pnl
            '
            resources.ApplyResources(Me.pnl, "pnl")
            Me.pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.pnl.Controls.Add(Me.lblInfo)
            Me.pnl.Controls.Add(Me.sProgress)
            Me.pnl.Controls.Add(Me.lblTitle)
            Me.pnl.Name = "pnl"
            '
            'sProgress
            '
            Me.sProgress.AutoIncrementFrequency = 100
            Me.sProgress.InactiveSegmentColour = System.Drawing.Color.White
            resources.ApplyResources(Me.sProgress, "sProgress")
            Me.sProgress.Name = "sProgress"
            Me.sProgress.TransitionSegment = 11
            '
            'Wait
            '
            resources.ApplyResources(Me, "$this")
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.LightSteelBlue
            Me.Controls.Add(Me.pnl)
            Me.Name = "Wait"
            Me.pnl.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Private lblInfo As System.Windows.Forms.Label
        Private lblTitle As System.Windows.Forms.Label
        Private pnl As System.Windows.Forms.Panel
        Private sProgress As SpinningProgress

    End Class
End Namespace
