<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_TESS
    Inherits SurveyLcgForm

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
        Me.StarName_Lbl = New System.Windows.Forms.Label()
        Me.StarName_CB = New System.Windows.Forms.ComboBox()
        Me.Radius_Lbl = New System.Windows.Forms.Label()
        Me.Radius_UD = New System.Windows.Forms.NumericUpDown()
        Me.FluxType_GB = New System.Windows.Forms.GroupBox()
        Me.CorrectedFlux_RB = New System.Windows.Forms.RadioButton()
        Me.RawFlux_RB = New System.Windows.Forms.RadioButton()
        Me.Brightness_GB = New System.Windows.Forms.GroupBox()
        Me.Mag_RB = New System.Windows.Forms.RadioButton()
        Me.Flux_RB = New System.Windows.Forms.RadioButton()
        Me.NormalizedFlux_RB = New System.Windows.Forms.RadioButton()
        Me.MarkerSize_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.ShowMagErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.Download_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.FluxType_GB.SuspendLayout()
        Me.Brightness_GB.SuspendLayout()
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StarName_Lbl
        '
        Me.StarName_Lbl.AutoSize = True
        Me.StarName_Lbl.Location = New System.Drawing.Point(10, 12)
        Me.StarName_Lbl.Name = "StarName_Lbl"
        Me.StarName_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.StarName_Lbl.TabIndex = 0
        Me.StarName_Lbl.Text = "Position (RA Dec):"
        '
        'StarName_CB
        '
        Me.StarName_CB.Location = New System.Drawing.Point(130, 9)
        Me.StarName_CB.Name = "StarName_CB"
        Me.StarName_CB.Size = New System.Drawing.Size(210, 21)
        Me.StarName_CB.TabIndex = 1
        '
        'Radius_Lbl
        '
        Me.Radius_Lbl.AutoSize = True
        Me.Radius_Lbl.Location = New System.Drawing.Point(10, 40)
        Me.Radius_Lbl.Name = "Radius_Lbl"
        Me.Radius_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.Radius_Lbl.TabIndex = 2
        Me.Radius_Lbl.Text = "Radius [arcmin]:"
        '
        'Radius_UD
        '
        Me.Radius_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Radius_UD.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.Radius_UD.Location = New System.Drawing.Point(130, 38)
        Me.Radius_UD.Name = "Radius_UD"
        Me.Radius_UD.Size = New System.Drawing.Size(60, 20)
        Me.Radius_UD.TabIndex = 3
        '
        'FluxType_GB
        '
        Me.FluxType_GB.Controls.Add(Me.RawFlux_RB)
        Me.FluxType_GB.Controls.Add(Me.CorrectedFlux_RB)
        Me.FluxType_GB.Location = New System.Drawing.Point(10, 66)
        Me.FluxType_GB.Name = "FluxType_GB"
        Me.FluxType_GB.Size = New System.Drawing.Size(330, 46)
        Me.FluxType_GB.TabIndex = 4
        Me.FluxType_GB.Text = "Flux"
        '
        'CorrectedFlux_RB
        '
        Me.CorrectedFlux_RB.AutoSize = True
        Me.CorrectedFlux_RB.Location = New System.Drawing.Point(10, 19)
        Me.CorrectedFlux_RB.Name = "CorrectedFlux_RB"
        Me.CorrectedFlux_RB.Size = New System.Drawing.Size(130, 17)
        Me.CorrectedFlux_RB.TabIndex = 5
        Me.CorrectedFlux_RB.Text = "Corrected (PDCSAP)"
        Me.CorrectedFlux_RB.UseVisualStyleBackColor = True
        '
        'RawFlux_RB
        '
        Me.RawFlux_RB.AutoSize = True
        Me.RawFlux_RB.Location = New System.Drawing.Point(160, 19)
        Me.RawFlux_RB.Name = "RawFlux_RB"
        Me.RawFlux_RB.Size = New System.Drawing.Size(100, 17)
        Me.RawFlux_RB.TabIndex = 6
        Me.RawFlux_RB.Text = "Raw (SAP)"
        Me.RawFlux_RB.UseVisualStyleBackColor = True
        '
        'Brightness_GB
        '
        Me.Brightness_GB.Controls.Add(Me.NormalizedFlux_RB)
        Me.Brightness_GB.Controls.Add(Me.Flux_RB)
        Me.Brightness_GB.Controls.Add(Me.Mag_RB)
        Me.Brightness_GB.Location = New System.Drawing.Point(10, 118)
        Me.Brightness_GB.Name = "Brightness_GB"
        Me.Brightness_GB.Size = New System.Drawing.Size(330, 46)
        Me.Brightness_GB.TabIndex = 7
        Me.Brightness_GB.Text = "Brightness"
        '
        'Mag_RB
        '
        Me.Mag_RB.AutoSize = True
        Me.Mag_RB.Location = New System.Drawing.Point(10, 19)
        Me.Mag_RB.Name = "Mag_RB"
        Me.Mag_RB.Size = New System.Drawing.Size(80, 17)
        Me.Mag_RB.TabIndex = 8
        Me.Mag_RB.Text = "Magnitude"
        Me.Mag_RB.UseVisualStyleBackColor = True
        '
        'Flux_RB
        '
        Me.Flux_RB.AutoSize = True
        Me.Flux_RB.Location = New System.Drawing.Point(100, 19)
        Me.Flux_RB.Name = "Flux_RB"
        Me.Flux_RB.Size = New System.Drawing.Size(60, 17)
        Me.Flux_RB.TabIndex = 9
        Me.Flux_RB.Text = "Flux"
        Me.Flux_RB.UseVisualStyleBackColor = True
        '
        'NormalizedFlux_RB
        '
        Me.NormalizedFlux_RB.AutoSize = True
        Me.NormalizedFlux_RB.Location = New System.Drawing.Point(180, 19)
        Me.NormalizedFlux_RB.Name = "NormalizedFlux_RB"
        Me.NormalizedFlux_RB.Size = New System.Drawing.Size(110, 17)
        Me.NormalizedFlux_RB.TabIndex = 10
        Me.NormalizedFlux_RB.Text = "Normalized flux"
        Me.NormalizedFlux_RB.UseVisualStyleBackColor = True
        '
        'MarkerSize_Lbl
        '
        Me.MarkerSize_Lbl.AutoSize = True
        Me.MarkerSize_Lbl.Location = New System.Drawing.Point(10, 176)
        Me.MarkerSize_Lbl.Name = "MarkerSize_Lbl"
        Me.MarkerSize_Lbl.Size = New System.Drawing.Size(70, 13)
        Me.MarkerSize_Lbl.TabIndex = 11
        Me.MarkerSize_Lbl.Text = "Marker size"
        '
        'MarkerSize_UD
        '
        Me.MarkerSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarkerSize_UD.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.MarkerSize_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.MarkerSize_UD.Location = New System.Drawing.Point(90, 174)
        Me.MarkerSize_UD.Name = "MarkerSize_UD"
        Me.MarkerSize_UD.Size = New System.Drawing.Size(45, 20)
        Me.MarkerSize_UD.TabIndex = 12
        '
        'ShowMagErrorBars_CB
        '
        Me.ShowMagErrorBars_CB.AutoSize = True
        Me.ShowMagErrorBars_CB.Location = New System.Drawing.Point(150, 175)
        Me.ShowMagErrorBars_CB.Name = "ShowMagErrorBars_CB"
        Me.ShowMagErrorBars_CB.Size = New System.Drawing.Size(100, 17)
        Me.ShowMagErrorBars_CB.TabIndex = 13
        Me.ShowMagErrorBars_CB.Text = "Error bars"
        Me.ShowMagErrorBars_CB.UseVisualStyleBackColor = True
        '
        'Download_Btn
        '
        Me.Download_Btn.Location = New System.Drawing.Point(180, 204)
        Me.Download_Btn.Name = "Download_Btn"
        Me.Download_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Download_Btn.TabIndex = 14
        Me.Download_Btn.Text = "Search"
        Me.Download_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(265, 204)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 15
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Form_TESS
        '
        Me.AcceptButton = Me.Download_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(350, 237)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Download_Btn)
        Me.Controls.Add(Me.ShowMagErrorBars_CB)
        Me.Controls.Add(Me.MarkerSize_UD)
        Me.Controls.Add(Me.MarkerSize_Lbl)
        Me.Controls.Add(Me.Brightness_GB)
        Me.Controls.Add(Me.FluxType_GB)
        Me.Controls.Add(Me.Radius_UD)
        Me.Controls.Add(Me.Radius_Lbl)
        Me.Controls.Add(Me.StarName_CB)
        Me.Controls.Add(Me.StarName_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_TESS"
        Me.Text = "TESS light curve"
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FluxType_GB.ResumeLayout(False)
        Me.FluxType_GB.PerformLayout()
        Me.Brightness_GB.ResumeLayout(False)
        Me.Brightness_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StarName_Lbl As Label
    Friend WithEvents StarName_CB As ComboBox
    Friend WithEvents Radius_Lbl As Label
    Friend WithEvents Radius_UD As NumericUpDown
    Friend WithEvents FluxType_GB As GroupBox
    Friend WithEvents CorrectedFlux_RB As RadioButton
    Friend WithEvents RawFlux_RB As RadioButton
    Friend WithEvents Brightness_GB As GroupBox
    Friend WithEvents Mag_RB As RadioButton
    Friend WithEvents Flux_RB As RadioButton
    Friend WithEvents NormalizedFlux_RB As RadioButton
    Friend WithEvents MarkerSize_Lbl As Label
    Friend WithEvents MarkerSize_UD As NumericUpDown
    Friend WithEvents ShowMagErrorBars_CB As CheckBox
    Friend WithEvents Download_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
