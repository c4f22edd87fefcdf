<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ZTFlcg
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
        Me.Irsa_RB = New System.Windows.Forms.RadioButton()
        Me.Lasair_RB = New System.Windows.Forms.RadioButton()
        Me.Irsa_GB = New System.Windows.Forms.GroupBox()
        Me.g_CB = New System.Windows.Forms.CheckBox()
        Me.r_CB = New System.Windows.Forms.CheckBox()
        Me.i_CB = New System.Windows.Forms.CheckBox()
        Me.MarkerSize_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.ShowMagErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.Lasair_GB = New System.Windows.Forms.GroupBox()
        Me.gLasair_CB = New System.Windows.Forms.CheckBox()
        Me.rLasair_CB = New System.Windows.Forms.CheckBox()
        Me.MarkerSizeLasair_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSizeLasair_UD = New System.Windows.Forms.NumericUpDown()
        Me.ShowMagErrorBarsLasair_CB = New System.Windows.Forms.CheckBox()
        Me.DiffMag_CB = New System.Windows.Forms.CheckBox()
        Me.Download_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Irsa_GB.SuspendLayout()
        Me.Lasair_GB.SuspendLayout()
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarkerSizeLasair_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StarName_Lbl
        '
        Me.StarName_Lbl.AutoSize = True
        Me.StarName_Lbl.Location = New System.Drawing.Point(10, 12)
        Me.StarName_Lbl.Name = "StarName_Lbl"
        Me.StarName_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.StarName_Lbl.TabIndex = 0
        Me.StarName_Lbl.Text = "Object or position:"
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
        Me.Radius_Lbl.Text = "Radius [arcsec]:"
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
        'Irsa_RB
        '
        Me.Irsa_RB.AutoSize = True
        Me.Irsa_RB.Location = New System.Drawing.Point(10, 68)
        Me.Irsa_RB.Name = "Irsa_RB"
        Me.Irsa_RB.Size = New System.Drawing.Size(110, 17)
        Me.Irsa_RB.TabIndex = 4
        Me.Irsa_RB.Text = "IRSA (ZTF DR)"
        Me.Irsa_RB.UseVisualStyleBackColor = True
        '
        'Lasair_RB
        '
        Me.Lasair_RB.AutoSize = True
        Me.Lasair_RB.Location = New System.Drawing.Point(180, 68)
        Me.Lasair_RB.Name = "Lasair_RB"
        Me.Lasair_RB.Size = New System.Drawing.Size(110, 17)
        Me.Lasair_RB.TabIndex = 5
        Me.Lasair_RB.Text = "Lasair (alerts)"
        Me.Lasair_RB.UseVisualStyleBackColor = True
        '
        'Irsa_GB
        '
        Me.Irsa_GB.Controls.Add(Me.ShowMagErrorBars_CB)
        Me.Irsa_GB.Controls.Add(Me.MarkerSize_UD)
        Me.Irsa_GB.Controls.Add(Me.MarkerSize_Lbl)
        Me.Irsa_GB.Controls.Add(Me.i_CB)
        Me.Irsa_GB.Controls.Add(Me.r_CB)
        Me.Irsa_GB.Controls.Add(Me.g_CB)
        Me.Irsa_GB.Location = New System.Drawing.Point(10, 90)
        Me.Irsa_GB.Name = "Irsa_GB"
        Me.Irsa_GB.Size = New System.Drawing.Size(160, 122)
        Me.Irsa_GB.TabIndex = 6
        Me.Irsa_GB.Text = "IRSA"
        '
        'g_CB
        '
        Me.g_CB.AutoSize = True
        Me.g_CB.Location = New System.Drawing.Point(10, 19)
        Me.g_CB.Name = "g_CB"
        Me.g_CB.Size = New System.Drawing.Size(33, 17)
        Me.g_CB.TabIndex = 7
        Me.g_CB.Text = "g"
        Me.g_CB.UseVisualStyleBackColor = True
        '
        'r_CB
        '
        Me.r_CB.AutoSize = True
        Me.r_CB.Location = New System.Drawing.Point(55, 19)
        Me.r_CB.Name = "r_CB"
        Me.r_CB.Size = New System.Drawing.Size(33, 17)
        Me.r_CB.TabIndex = 8
        Me.r_CB.Text = "r"
        Me.r_CB.UseVisualStyleBackColor = True
        '
        'i_CB
        '
        Me.i_CB.AutoSize = True
        Me.i_CB.Location = New System.Drawing.Point(100, 19)
        Me.i_CB.Name = "i_CB"
        Me.i_CB.Size = New System.Drawing.Size(33, 17)
        Me.i_CB.TabIndex = 9
        Me.i_CB.Text = "i"
        Me.i_CB.UseVisualStyleBackColor = True
        '
        'MarkerSize_Lbl
        '
        Me.MarkerSize_Lbl.AutoSize = True
        Me.MarkerSize_Lbl.Location = New System.Drawing.Point(10, 46)
        Me.MarkerSize_Lbl.Name = "MarkerSize_Lbl"
        Me.MarkerSize_Lbl.Size = New System.Drawing.Size(70, 13)
        Me.MarkerSize_Lbl.TabIndex = 10
        Me.MarkerSize_Lbl.Text = "Marker size"
        '
        'MarkerSize_UD
        '
        Me.MarkerSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarkerSize_UD.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.MarkerSize_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.MarkerSize_UD.Location = New System.Drawing.Point(90, 44)
        Me.MarkerSize_UD.Name = "MarkerSize_UD"
        Me.MarkerSize_UD.Size = New System.Drawing.Size(45, 20)
        Me.MarkerSize_UD.TabIndex = 11
        '
        'ShowMagErrorBars_CB
        '
        Me.ShowMagErrorBars_CB.AutoSize = True
        Me.ShowMagErrorBars_CB.Location = New System.Drawing.Point(10, 71)
        Me.ShowMagErrorBars_CB.Name = "ShowMagErrorBars_CB"
        Me.ShowMagErrorBars_CB.Size = New System.Drawing.Size(100, 17)
        Me.ShowMagErrorBars_CB.TabIndex = 12
        Me.ShowMagErrorBars_CB.Text = "Error bars"
        Me.ShowMagErrorBars_CB.UseVisualStyleBackColor = True
        '
        'Lasair_GB
        '
        Me.Lasair_GB.Controls.Add(Me.DiffMag_CB)
        Me.Lasair_GB.Controls.Add(Me.ShowMagErrorBarsLasair_CB)
        Me.Lasair_GB.Controls.Add(Me.MarkerSizeLasair_UD)
        Me.Lasair_GB.Controls.Add(Me.MarkerSizeLasair_Lbl)
        Me.Lasair_GB.Controls.Add(Me.rLasair_CB)
        Me.Lasair_GB.Controls.Add(Me.gLasair_CB)
        Me.Lasair_GB.Location = New System.Drawing.Point(180, 90)
        Me.Lasair_GB.Name = "Lasair_GB"
        Me.Lasair_GB.Size = New System.Drawing.Size(160, 122)
        Me.Lasair_GB.TabIndex = 13
        Me.Lasair_GB.Text = "Lasair"
        '
        'gLasair_CB
        '
        Me.gLasair_CB.AutoSize = True
        Me.gLasair_CB.Location = New System.Drawing.Point(10, 19)
        Me.gLasair_CB.Name = "gLasair_CB"
        Me.gLasair_CB.Size = New System.Drawing.Size(33, 17)
        Me.gLasair_CB.TabIndex = 14
        Me.gLasair_CB.Text = "g"
        Me.gLasair_CB.UseVisualStyleBackColor = True
        '
        'rLasair_CB
        '
        Me.rLasair_CB.AutoSize = True
        Me.rLasair_CB.Location = New System.Drawing.Point(55, 19)
        Me.rLasair_CB.Name = "rLasair_CB"
        Me.rLasair_CB.Size = New System.Drawing.Size(33, 17)
        Me.rLasair_CB.TabIndex = 15
        Me.rLasair_CB.Text = "r"
        Me.rLasair_CB.UseVisualStyleBackColor = True
        '
        'MarkerSizeLasair_Lbl
        '
        Me.MarkerSizeLasair_Lbl.AutoSize = True
        Me.MarkerSizeLasair_Lbl.Location = New System.Drawing.Point(10, 46)
        Me.MarkerSizeLasair_Lbl.Name = "MarkerSizeLasair_Lbl"
        Me.MarkerSizeLasair_Lbl.Size = New System.Drawing.Size(70, 13)
        Me.MarkerSizeLasair_Lbl.TabIndex = 16
        Me.MarkerSizeLasair_Lbl.Text = "Marker size"
        '
        'MarkerSizeLasair_UD
        '
        Me.MarkerSizeLasair_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarkerSizeLasair_UD.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.MarkerSizeLasair_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.MarkerSizeLasair_UD.Location = New System.Drawing.Point(90, 44)
        Me.MarkerSizeLasair_UD.Name = "MarkerSizeLasair_UD"
        Me.MarkerSizeLasair_UD.Size = New System.Drawing.Size(45, 20)
        Me.MarkerSizeLasair_UD.TabIndex = 17
        '
        'ShowMagErrorBarsLasair_CB
        '
        Me.ShowMagErrorBarsLasair_CB.AutoSize = True
        Me.ShowMagErrorBarsLasair_CB.Location = New System.Drawing.Point(10, 71)
        Me.ShowMagErrorBarsLasair_CB.Name = "ShowMagErrorBarsLasair_CB"
        Me.ShowMagErrorBarsLasair_CB.Size = New System.Drawing.Size(100, 17)
        Me.ShowMagErrorBarsLasair_CB.TabIndex = 18
        Me.ShowMagErrorBarsLasair_CB.Text = "Error bars"
        Me.ShowMagErrorBarsLasair_CB.UseVisualStyleBackColor = True
        '
        'DiffMag_CB
        '
        Me.DiffMag_CB.AutoSize = True
        Me.DiffMag_CB.Location = New System.Drawing.Point(10, 96)
        Me.DiffMag_CB.Name = "DiffMag_CB"
        Me.DiffMag_CB.Size = New System.Drawing.Size(140, 17)
        Me.DiffMag_CB.TabIndex = 19
        Me.DiffMag_CB.Text = "Difference magnitudes"
        Me.DiffMag_CB.UseVisualStyleBackColor = True
        '
        'Download_Btn
        '
        Me.Download_Btn.Location = New System.Drawing.Point(180, 222)
        Me.Download_Btn.Name = "Download_Btn"
        Me.Download_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Download_Btn.TabIndex = 20
        Me.Download_Btn.Text = "Download"
        Me.Download_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(265, 222)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 21
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Form_ZTFlcg
        '
        Me.AcceptButton = Me.Download_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(350, 255)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Download_Btn)
        Me.Controls.Add(Me.Lasair_GB)
        Me.Controls.Add(Me.Irsa_GB)
        Me.Controls.Add(Me.Lasair_RB)
        Me.Controls.Add(Me.Irsa_RB)
        Me.Controls.Add(Me.Radius_UD)
        Me.Controls.Add(Me.Radius_Lbl)
        Me.Controls.Add(Me.StarName_CB)
        Me.Controls.Add(Me.StarName_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ZTFlcg"
        Me.Text = "ZTF light curve"
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarkerSizeLasair_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Irsa_GB.ResumeLayout(False)
        Me.Irsa_GB.PerformLayout()
        Me.Lasair_GB.ResumeLayout(False)
        Me.Lasair_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StarName_Lbl As Label
    Friend WithEvents StarName_CB As ComboBox
    Friend WithEvents Radius_Lbl As Label
    Friend WithEvents Radius_UD As NumericUpDown
    Friend WithEvents Irsa_RB As RadioButton
    Friend WithEvents Lasair_RB As RadioButton
    Friend WithEvents Irsa_GB As GroupBox
    Friend WithEvents g_CB As CheckBox
    Friend WithEvents r_CB As CheckBox
    Friend WithEvents i_CB As CheckBox
    Friend WithEvents MarkerSize_Lbl As Label
    Friend WithEvents MarkerSize_UD As NumericUpDown
    Friend WithEvents ShowMagErrorBars_CB As CheckBox
    Friend WithEvents Lasair_GB As GroupBox
    Friend WithEvents gLasair_CB As CheckBox
    Friend WithEvents rLasair_CB As CheckBox
    Friend WithEvents MarkerSizeLasair_Lbl As Label
    Friend WithEvents MarkerSizeLasair_UD As NumericUpDown
    Friend WithEvents ShowMagErrorBarsLasair_CB As CheckBox
    Friend WithEvents DiffMag_CB As CheckBox
    Friend WithEvents Download_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
