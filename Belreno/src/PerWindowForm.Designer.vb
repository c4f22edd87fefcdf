Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerWindowForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PerWindowForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.FullViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LeftMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RightMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExtremumToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PeriodToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetUnsetFrequencyCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PhaseWinAtFreqCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ProminentPeriodsTableToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CLEANestWorkbenchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SignificanceAnalysisToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrewhiteningToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TextualViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PerWinPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NotePadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.XAxisTitleLabel = New System.Windows.Forms.Label()
        Me.MouseLabel = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullViewToolStripButton, Me.LeftMarginCursorToolStripButton, Me.RightMarginCursorToolStripButton, Me.ExtremumToolStripButton, Me.ToolStripSeparator1, Me.PeriodToolStripButton, Me.ToolStripSeparator2, Me.SetUnsetFrequencyCursorToolStripButton, Me.PhaseWinAtFreqCursorToolStripButton, Me.ProminentPeriodsTableToolStripButton, Me.CLEANestWorkbenchToolStripButton, Me.ToolStripSeparator3, Me.SignificanceAnalysisToolStripButton, Me.PrewhiteningToolStripButton, Me.ToolStripSeparator4, Me.InfoToolStripButton, Me.TextualViewToolStripButton, Me.PerWinPropertiesToolStripButton, Me.NotePadToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 31)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'FullViewToolStripButton
        '
        Me.FullViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FullViewToolStripButton.Image = CType(resources.GetObject("FullViewToolStripButton.Image"), System.Drawing.Image)
        Me.FullViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FullViewToolStripButton.Name = "FullViewToolStripButton"
        Me.FullViewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.FullViewToolStripButton.Text = "Zoom to full view"
        Me.FullViewToolStripButton.ToolTipText = "Zoom to show subsets only"
        '
        'LeftMarginCursorToolStripButton
        '
        Me.LeftMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LeftMarginCursorToolStripButton.Image = CType(resources.GetObject("LeftMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.LeftMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LeftMarginCursorToolStripButton.Name = "LeftMarginCursorToolStripButton"
        Me.LeftMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.LeftMarginCursorToolStripButton.Text = "Set/Unset margin cursor"
        '
        'RightMarginCursorToolStripButton
        '
        Me.RightMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RightMarginCursorToolStripButton.Image = CType(resources.GetObject("RightMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.RightMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RightMarginCursorToolStripButton.Name = "RightMarginCursorToolStripButton"
        Me.RightMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.RightMarginCursorToolStripButton.Text = "Set/Unset margin cursor"
        '
        'ExtremumToolStripButton
        '
        Me.ExtremumToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExtremumToolStripButton.Image = CType(resources.GetObject("ExtremumToolStripButton.Image"), System.Drawing.Image)
        Me.ExtremumToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExtremumToolStripButton.Name = "ExtremumToolStripButton"
        Me.ExtremumToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ExtremumToolStripButton.Text = "Period at extremum"
        Me.ExtremumToolStripButton.ToolTipText = "Compute period at extremum"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'PeriodToolStripButton
        '
        Me.PeriodToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PeriodToolStripButton.Image = CType(resources.GetObject("PeriodToolStripButton.Image"), System.Drawing.Image)
        Me.PeriodToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PeriodToolStripButton.Name = "PeriodToolStripButton"
        Me.PeriodToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PeriodToolStripButton.Text = "Frequency analysis"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'SetUnsetFrequencyCursorToolStripButton
        '
        Me.SetUnsetFrequencyCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SetUnsetFrequencyCursorToolStripButton.Image = My.Resources.Resources.FrequencyCursor
        Me.SetUnsetFrequencyCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SetUnsetFrequencyCursorToolStripButton.Name = "SetUnsetFrequencyCursorToolStripButton"
        Me.SetUnsetFrequencyCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.SetUnsetFrequencyCursorToolStripButton.Text = "Set/Unset frequency cursor"
        Me.SetUnsetFrequencyCursorToolStripButton.ToolTipText = "Set/Unset frequency cursor"
        '
        'PhaseWinAtFreqCursorToolStripButton
        '
        Me.PhaseWinAtFreqCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PhaseWinAtFreqCursorToolStripButton.Image = CType(resources.GetObject("PhaseWinAtFreqCursorToolStripButton.Image"), System.Drawing.Image)
        Me.PhaseWinAtFreqCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PhaseWinAtFreqCursorToolStripButton.Name = "PhaseWinAtFreqCursorToolStripButton"
        Me.PhaseWinAtFreqCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PhaseWinAtFreqCursorToolStripButton.Text = "Phase diagram at frequency"
        Me.PhaseWinAtFreqCursorToolStripButton.ToolTipText = "Phase diagram at frequency"
        '
        'ProminentPeriodsTableToolStripButton
        '
        Me.ProminentPeriodsTableToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProminentPeriodsTableToolStripButton.Image = My.Resources.Resources.Table
        Me.ProminentPeriodsTableToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProminentPeriodsTableToolStripButton.Name = "ProminentPeriodsTableToolStripButton"
        Me.ProminentPeriodsTableToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ProminentPeriodsTableToolStripButton.Text = "Most prominent peak table"
        Me.ProminentPeriodsTableToolStripButton.ToolTipText = "Most prominent peak table"
        '
        'CLEANestWorkbenchToolStripButton
        '
        Me.CLEANestWorkbenchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CLEANestWorkbenchToolStripButton.Image = CType(resources.GetObject("CLEANestWorkbenchToolStripButton.Image"), System.Drawing.Image)
        Me.CLEANestWorkbenchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CLEANestWorkbenchToolStripButton.Name = "CLEANestWorkbenchToolStripButton"
        Me.CLEANestWorkbenchToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.CLEANestWorkbenchToolStripButton.Text = "CLEANest signficance analysis"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'SignificanceAnalysisToolStripButton
        '
        Me.SignificanceAnalysisToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SignificanceAnalysisToolStripButton.Image = My.Resources.Resources.Significance
        Me.SignificanceAnalysisToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SignificanceAnalysisToolStripButton.Name = "SignificanceAnalysisToolStripButton"
        Me.SignificanceAnalysisToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.SignificanceAnalysisToolStripButton.Text = "Peak significance analysis"
        Me.SignificanceAnalysisToolStripButton.ToolTipText = "Peak significance analysis"
        '
        'PrewhiteningToolStripButton
        '
        Me.PrewhiteningToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrewhiteningToolStripButton.Image = My.Resources.Resources.Prewhitening
        Me.PrewhiteningToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrewhiteningToolStripButton.Name = "PrewhiteningToolStripButton"
        Me.PrewhiteningToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PrewhiteningToolStripButton.Text = "Prewhitening"
        Me.PrewhiteningToolStripButton.ToolTipText = "Prewhitening"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'InfoToolStripButton
        '
        Me.InfoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InfoToolStripButton.Image = CType(resources.GetObject("InfoToolStripButton.Image"), System.Drawing.Image)
        Me.InfoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.InfoToolStripButton.Name = "InfoToolStripButton"
        Me.InfoToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.InfoToolStripButton.Text = "Information window"
        Me.InfoToolStripButton.ToolTipText = "Information window"
        '
        'TextualViewToolStripButton
        '
        Me.TextualViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextualViewToolStripButton.Image = CType(resources.GetObject("TextualViewToolStripButton.Image"), System.Drawing.Image)
        Me.TextualViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextualViewToolStripButton.Name = "TextualViewToolStripButton"
        Me.TextualViewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.TextualViewToolStripButton.Text = "Textual view"
        Me.TextualViewToolStripButton.ToolTipText = "Data textual view"
        '
        'PerWinPropertiesToolStripButton
        '
        Me.PerWinPropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PerWinPropertiesToolStripButton.Image = CType(resources.GetObject("PerWinPropertiesToolStripButton.Image"), System.Drawing.Image)
        Me.PerWinPropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PerWinPropertiesToolStripButton.Name = "PerWinPropertiesToolStripButton"
        Me.PerWinPropertiesToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PerWinPropertiesToolStripButton.Text = "Display settings"
        Me.PerWinPropertiesToolStripButton.ToolTipText = "Display settings"
        '
        'NotePadToolStripButton
        '
        Me.NotePadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NotePadToolStripButton.Image = CType(resources.GetObject("NotePadToolStripButton.Image"), System.Drawing.Image)
        Me.NotePadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NotePadToolStripButton.Name = "NotePadToolStripButton"
        Me.NotePadToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.NotePadToolStripButton.Text = "Sticky note ON/OFF"
        Me.NotePadToolStripButton.ToolTipText = "Sticky note ON/OFF"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.HelpToolStripButton.Text = "Help/Manual"
        Me.HelpToolStripButton.ToolTipText = "Help/Manual"
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(561, 26)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(39, 13)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "label1"
        '
        'XAxisTitleLabel
        '
        Me.XAxisTitleLabel.AutoSize = True
        Me.XAxisTitleLabel.Location = New System.Drawing.Point(561, 58)
        Me.XAxisTitleLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.XAxisTitleLabel.Name = "XAxisTitleLabel"
        Me.XAxisTitleLabel.Size = New System.Drawing.Size(39, 13)
        Me.XAxisTitleLabel.TabIndex = 4
        Me.XAxisTitleLabel.Text = "label1"
        '
        'MouseLabel
        '
        Me.MouseLabel.AutoSize = True
        Me.MouseLabel.Location = New System.Drawing.Point(561, 96)
        Me.MouseLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MouseLabel.Name = "MouseLabel"
        Me.MouseLabel.Size = New System.Drawing.Size(10, 13)
        Me.MouseLabel.TabIndex = 5
        Me.MouseLabel.Text = " "
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 48)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to clipboard"
        '
        'PerWindowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.MouseLabel)
        Me.Controls.Add(Me.XAxisTitleLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PerWindowForm"
        Me.Text = "PerWinForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents FullViewToolStripButton As ToolStripButton
    Friend WithEvents LeftMarginCursorToolStripButton As ToolStripButton
    Friend WithEvents RightMarginCursorToolStripButton As ToolStripButton
    Friend WithEvents ExtremumToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents PeriodToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents SetUnsetFrequencyCursorToolStripButton As ToolStripButton
    Friend WithEvents PhaseWinAtFreqCursorToolStripButton As ToolStripButton
    Friend WithEvents ProminentPeriodsTableToolStripButton As ToolStripButton
    Friend WithEvents SignificanceAnalysisToolStripButton As ToolStripButton
    Friend WithEvents PrewhiteningToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents InfoToolStripButton As ToolStripButton
    Friend WithEvents TextualViewToolStripButton As ToolStripButton
    Friend WithEvents PerWinPropertiesToolStripButton As ToolStripButton
    Friend WithEvents NotePadToolStripButton As ToolStripButton
    Friend WithEvents HelpToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents TitleLabel As Label
    Friend WithEvents XAxisTitleLabel As Label
    Friend WithEvents MouseLabel As Label
    Friend WithEvents CLEANestWorkbenchToolStripButton As ToolStripButton
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As ToolStripMenuItem
End Class
