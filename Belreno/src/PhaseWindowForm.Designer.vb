<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhaseWindowForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PhaseWindowForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.FullViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SinglePhaseViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DoublePhaseViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RightMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExtremumToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FitCurveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TextualViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PhaseWinPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NotePadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MouseLabel = New System.Windows.Forms.Label()
        Me.XAxisTitleLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToPngFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullViewToolStripButton, Me.SinglePhaseViewToolStripButton, Me.DoublePhaseViewToolStripButton, Me.ToolStripSeparator1, Me.LeftMarginCursorToolStripButton, Me.RightMarginCursorToolStripButton, Me.ExtremumToolStripButton, Me.ToolStripSeparator2, Me.FitCurveToolStripButton, Me.ToolStripSeparator3, Me.InfoToolStripButton, Me.TextualViewToolStripButton, Me.PhaseWinPropertiesToolStripButton, Me.NotePadToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 21)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'FullViewToolStripButton
        '
        Me.FullViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FullViewToolStripButton.Image = CType(resources.GetObject("FullViewToolStripButton.Image"), System.Drawing.Image)
        Me.FullViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FullViewToolStripButton.Name = "FullViewToolStripButton"
        Me.FullViewToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.FullViewToolStripButton.Text = "Full view"
        Me.FullViewToolStripButton.ToolTipText = "Full view"
        '
        'SinglePhaseViewToolStripButton
        '
        Me.SinglePhaseViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SinglePhaseViewToolStripButton.Image = CType(resources.GetObject("SinglePhaseViewToolStripButton.Image"), System.Drawing.Image)
        Me.SinglePhaseViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SinglePhaseViewToolStripButton.Name = "SinglePhaseViewToolStripButton"
        Me.SinglePhaseViewToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.SinglePhaseViewToolStripButton.Text = "Single Phase"
        '
        'DoublePhaseViewToolStripButton
        '
        Me.DoublePhaseViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DoublePhaseViewToolStripButton.Image = CType(resources.GetObject("DoublePhaseViewToolStripButton.Image"), System.Drawing.Image)
        Me.DoublePhaseViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DoublePhaseViewToolStripButton.Name = "DoublePhaseViewToolStripButton"
        Me.DoublePhaseViewToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.DoublePhaseViewToolStripButton.Text = "Double Phase"
        Me.DoublePhaseViewToolStripButton.ToolTipText = "Double Phase"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 21)
        '
        'LeftMarginCursorToolStripButton
        '
        Me.LeftMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LeftMarginCursorToolStripButton.Image = CType(resources.GetObject("LeftMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.LeftMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LeftMarginCursorToolStripButton.Name = "LeftMarginCursorToolStripButton"
        Me.LeftMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.LeftMarginCursorToolStripButton.Text = "Show left margin cursor"
        '
        'RightMarginCursorToolStripButton
        '
        Me.RightMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RightMarginCursorToolStripButton.Image = CType(resources.GetObject("RightMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.RightMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RightMarginCursorToolStripButton.Name = "RightMarginCursorToolStripButton"
        Me.RightMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.RightMarginCursorToolStripButton.Text = "Show right margin cursor"
        '
        'ExtremumToolStripButton
        '
        Me.ExtremumToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExtremumToolStripButton.Image = CType(resources.GetObject("ExtremumToolStripButton.Image"), System.Drawing.Image)
        Me.ExtremumToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExtremumToolStripButton.Name = "ExtremumToolStripButton"
        Me.ExtremumToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.ExtremumToolStripButton.Text = "Find Extremum"
        Me.ExtremumToolStripButton.ToolTipText = "Find the extremum"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 21)
        '
        'FitCurveToolStripButton
        '
        Me.FitCurveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FitCurveToolStripButton.Image = CType(resources.GetObject("FitCurveToolStripButton.Image"), System.Drawing.Image)
        Me.FitCurveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FitCurveToolStripButton.Name = "FitCurveToolStripButton"
        Me.FitCurveToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.FitCurveToolStripButton.Text = "Fit Curve"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 21)
        '
        'InfoToolStripButton
        '
        Me.InfoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InfoToolStripButton.Image = CType(resources.GetObject("InfoToolStripButton.Image"), System.Drawing.Image)
        Me.InfoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.InfoToolStripButton.Name = "InfoToolStripButton"
        Me.InfoToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.InfoToolStripButton.Text = "Info"
        Me.InfoToolStripButton.ToolTipText = "Info"
        '
        'TextualViewToolStripButton
        '
        Me.TextualViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextualViewToolStripButton.Image = CType(resources.GetObject("TextualViewToolStripButton.Image"), System.Drawing.Image)
        Me.TextualViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextualViewToolStripButton.Name = "TextualViewToolStripButton"
        Me.TextualViewToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.TextualViewToolStripButton.Text = "Textual View"
        Me.TextualViewToolStripButton.ToolTipText = "Textual View"
        '
        'PhaseWinPropertiesToolStripButton
        '
        Me.PhaseWinPropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PhaseWinPropertiesToolStripButton.Image = CType(resources.GetObject("PhaseWinPropertiesToolStripButton.Image"), System.Drawing.Image)
        Me.PhaseWinPropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PhaseWinPropertiesToolStripButton.Name = "PhaseWinPropertiesToolStripButton"
        Me.PhaseWinPropertiesToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.PhaseWinPropertiesToolStripButton.Text = "Properties"
        Me.PhaseWinPropertiesToolStripButton.ToolTipText = "Phase window properties"
        '
        'NotePadToolStripButton
        '
        Me.NotePadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NotePadToolStripButton.Image = CType(resources.GetObject("NotePadToolStripButton.Image"), System.Drawing.Image)
        Me.NotePadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NotePadToolStripButton.Name = "NotePadToolStripButton"
        Me.NotePadToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.NotePadToolStripButton.Text = "Sticky Note"
        Me.NotePadToolStripButton.ToolTipText = "Sticky Note (Pad)"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(28, 18)
        Me.HelpToolStripButton.Text = "Help"
        Me.HelpToolStripButton.ToolTipText = "Help"
        '
        'MouseLabel
        '
        Me.MouseLabel.AutoSize = True
        Me.MouseLabel.Location = New System.Drawing.Point(381, 254)
        Me.MouseLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MouseLabel.Name = "MouseLabel"
        Me.MouseLabel.Size = New System.Drawing.Size(10, 13)
        Me.MouseLabel.TabIndex = 8
        Me.MouseLabel.Text = " "
        '
        'XAxisTitleLabel
        '
        Me.XAxisTitleLabel.AutoSize = True
        Me.XAxisTitleLabel.Location = New System.Drawing.Point(381, 216)
        Me.XAxisTitleLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.XAxisTitleLabel.Name = "XAxisTitleLabel"
        Me.XAxisTitleLabel.Size = New System.Drawing.Size(39, 13)
        Me.XAxisTitleLabel.TabIndex = 7
        Me.XAxisTitleLabel.Text = "Label3"
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(381, 184)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(39, 13)
        Me.TitleLabel.TabIndex = 6
        Me.TitleLabel.Text = "Label1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem, Me.CopyToPngFileToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(192, 70)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to clipboard"
        '
        'CopyToPngFileToolStripMenuItem
        '
        Me.CopyToPngFileToolStripMenuItem.Name = "CopyToPngFileToolStripMenuItem"
        Me.CopyToPngFileToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.CopyToPngFileToolStripMenuItem.Text = "Copy to PNG file..."
        '
        'PhaseWindowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.MouseLabel)
        Me.Controls.Add(Me.XAxisTitleLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PhaseWindowForm"
        Me.Text = "Phase window"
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
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents DoublePhaseViewToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents InfoToolStripButton As ToolStripButton
    Friend WithEvents TextualViewToolStripButton As ToolStripButton
    Friend WithEvents PhaseWinPropertiesToolStripButton As ToolStripButton
    Friend WithEvents NotePadToolStripButton As ToolStripButton
    Friend WithEvents HelpToolStripButton As ToolStripButton
    Friend WithEvents MouseLabel As Label
    Friend WithEvents XAxisTitleLabel As Label
    Friend WithEvents TitleLabel As Label
    Friend WithEvents SinglePhaseViewToolStripButton As ToolStripButton
    Friend WithEvents FitCurveToolStripButton As ToolStripButton
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyToPngFileToolStripMenuItem As ToolStripMenuItem
End Class
