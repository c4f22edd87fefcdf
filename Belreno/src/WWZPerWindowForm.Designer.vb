<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WWZPerWindowForm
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.FullViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TextualViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PerWinPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NotePadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PlotView1 = New OxyPlot.WindowsForms.PlotView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyImageToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.XAxisLabel = New System.Windows.Forms.Label()
        Me.YAxisLabel = New System.Windows.Forms.Label()
        Me.ZAxisLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullViewToolStripButton, Me.ToolStripSeparator1, Me.InfoToolStripButton, Me.TextualViewToolStripButton, Me.PerWinPropertiesToolStripButton, Me.NotePadToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(560, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'FullViewToolStripButton
        '
        Me.FullViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FullViewToolStripButton.Name = "FullViewToolStripButton"
        Me.FullViewToolStripButton.Size = New System.Drawing.Size(56, 28)
        Me.FullViewToolStripButton.Text = "Full view"
        Me.FullViewToolStripButton.ToolTipText = "Zoom to full view"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'InfoToolStripButton
        '
        Me.InfoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.InfoToolStripButton.Name = "InfoToolStripButton"
        Me.InfoToolStripButton.Size = New System.Drawing.Size(32, 28)
        Me.InfoToolStripButton.Text = "Info"
        Me.InfoToolStripButton.ToolTipText = "Information window"
        '
        'TextualViewToolStripButton
        '
        Me.TextualViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextualViewToolStripButton.Image = My.Resources.Resources.Table
        Me.TextualViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextualViewToolStripButton.Name = "TextualViewToolStripButton"
        Me.TextualViewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.TextualViewToolStripButton.Text = "Best-fit values"
        Me.TextualViewToolStripButton.ToolTipText = "Table of the WWZ maxima"
        '
        'PerWinPropertiesToolStripButton
        '
        Me.PerWinPropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PerWinPropertiesToolStripButton.Image = My.Resources.Resources.Settings
        Me.PerWinPropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PerWinPropertiesToolStripButton.Name = "PerWinPropertiesToolStripButton"
        Me.PerWinPropertiesToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PerWinPropertiesToolStripButton.Text = "Display settings"
        Me.PerWinPropertiesToolStripButton.ToolTipText = "Display settings"
        '
        'NotePadToolStripButton
        '
        Me.NotePadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.NotePadToolStripButton.Name = "NotePadToolStripButton"
        Me.NotePadToolStripButton.Size = New System.Drawing.Size(36, 28)
        Me.NotePadToolStripButton.Text = "Note"
        Me.NotePadToolStripButton.ToolTipText = "Sticky note ON/OFF"
        '
        'PlotView1
        '
        Me.PlotView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PlotView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.PlotView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PlotView1.Location = New System.Drawing.Point(0, 0)
        Me.PlotView1.Name = "PlotView1"
        Me.PlotView1.Size = New System.Drawing.Size(560, 400)
        Me.PlotView1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyImageToClipboardToolStripMenuItem, Me.ExportDataToFileToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(211, 48)
        '
        'CopyImageToClipboardToolStripMenuItem
        '
        Me.CopyImageToClipboardToolStripMenuItem.Name = "CopyImageToClipboardToolStripMenuItem"
        Me.CopyImageToClipboardToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.CopyImageToClipboardToolStripMenuItem.Text = "Copy image to clipboard"
        '
        'ExportDataToFileToolStripMenuItem
        '
        Me.ExportDataToFileToolStripMenuItem.Name = "ExportDataToFileToolStripMenuItem"
        Me.ExportDataToFileToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ExportDataToFileToolStripMenuItem.Text = "Export WWZ statistics..."
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Text = ""
        '
        'XAxisLabel
        '
        Me.XAxisLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.XAxisLabel.Name = "XAxisLabel"
        Me.XAxisLabel.Text = "Time (JD)"
        '
        'YAxisLabel
        '
        Me.YAxisLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.YAxisLabel.Name = "YAxisLabel"
        Me.YAxisLabel.Text = "Frequency"
        '
        'ZAxisLabel
        '
        Me.ZAxisLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ZAxisLabel.Name = "ZAxisLabel"
        Me.ZAxisLabel.Text = "WWZ"
        '
        'WWZPerWindowForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(560, 400)
        Me.Controls.Add(Me.PlotView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "WWZPerWindowForm"
        Me.Text = "WWZPerWinForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents FullViewToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents InfoToolStripButton As ToolStripButton
    Friend WithEvents TextualViewToolStripButton As ToolStripButton
    Friend WithEvents PerWinPropertiesToolStripButton As ToolStripButton
    Friend WithEvents NotePadToolStripButton As ToolStripButton
    Friend WithEvents PlotView1 As OxyPlot.WindowsForms.PlotView
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyImageToClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportDataToFileToolStripMenuItem As ToolStripMenuItem
    ' The titles are drawn by the plot; these labels are not placed on the form and keep their
    ' text, font, colour and visibility.
    Friend WithEvents TitleLabel As Label
    Friend WithEvents XAxisLabel As Label
    Friend WithEvents YAxisLabel As Label
    Friend WithEvents ZAxisLabel As Label
End Class
