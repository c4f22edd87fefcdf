<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SkyMapperlcg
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
        Me.Filters_GB = New System.Windows.Forms.GroupBox()
        Me.u_CB = New System.Windows.Forms.CheckBox()
        Me.v_CB = New System.Windows.Forms.CheckBox()
        Me.g_CB = New System.Windows.Forms.CheckBox()
        Me.r_CB = New System.Windows.Forms.CheckBox()
        Me.i_CB = New System.Windows.Forms.CheckBox()
        Me.z_CB = New System.Windows.Forms.CheckBox()
        Me.MarkerSize_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.ShowMagErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.Download_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Filters_GB.SuspendLayout()
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StarName_Lbl
        '
        Me.StarName_Lbl.AutoSize = True
        Me.StarName_Lbl.Location = New System.Drawing.Point(10, 12)
        Me.StarName_Lbl.Name = "StarName_Lbl"
        Me.StarName_Lbl.Size = New System.Drawing.Size(110, 13)
        Me.StarName_Lbl.TabIndex = 0
        Me.StarName_Lbl.Text = "Position (RA Dec):"
        '
        'StarName_CB
        '
        Me.StarName_CB.Location = New System.Drawing.Point(140, 9)
        Me.StarName_CB.Name = "StarName_CB"
        Me.StarName_CB.Size = New System.Drawing.Size(200, 21)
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
        Me.Radius_UD.Location = New System.Drawing.Point(140, 38)
        Me.Radius_UD.Name = "Radius_UD"
        Me.Radius_UD.Size = New System.Drawing.Size(60, 20)
        Me.Radius_UD.TabIndex = 3
        '
        'Filters_GB
        '
        Me.Filters_GB.Controls.Add(Me.z_CB)
        Me.Filters_GB.Controls.Add(Me.i_CB)
        Me.Filters_GB.Controls.Add(Me.r_CB)
        Me.Filters_GB.Controls.Add(Me.g_CB)
        Me.Filters_GB.Controls.Add(Me.v_CB)
        Me.Filters_GB.Controls.Add(Me.u_CB)
        Me.Filters_GB.Location = New System.Drawing.Point(10, 66)
        Me.Filters_GB.Name = "Filters_GB"
        Me.Filters_GB.Size = New System.Drawing.Size(330, 46)
        Me.Filters_GB.TabIndex = 4
        Me.Filters_GB.Text = "Filters"
        '
        'u_CB
        '
        Me.u_CB.AutoSize = True
        Me.u_CB.Location = New System.Drawing.Point(10, 19)
        Me.u_CB.Name = "u_CB"
        Me.u_CB.Size = New System.Drawing.Size(45, 17)
        Me.u_CB.TabIndex = 5
        Me.u_CB.Text = "u"
        Me.u_CB.UseVisualStyleBackColor = True
        '
        'v_CB
        '
        Me.v_CB.AutoSize = True
        Me.v_CB.Location = New System.Drawing.Point(63, 19)
        Me.v_CB.Name = "v_CB"
        Me.v_CB.Size = New System.Drawing.Size(45, 17)
        Me.v_CB.TabIndex = 6
        Me.v_CB.Text = "v"
        Me.v_CB.UseVisualStyleBackColor = True
        '
        'g_CB
        '
        Me.g_CB.AutoSize = True
        Me.g_CB.Location = New System.Drawing.Point(116, 19)
        Me.g_CB.Name = "g_CB"
        Me.g_CB.Size = New System.Drawing.Size(45, 17)
        Me.g_CB.TabIndex = 7
        Me.g_CB.Text = "g"
        Me.g_CB.UseVisualStyleBackColor = True
        '
        'r_CB
        '
        Me.r_CB.AutoSize = True
        Me.r_CB.Location = New System.Drawing.Point(169, 19)
        Me.r_CB.Name = "r_CB"
        Me.r_CB.Size = New System.Drawing.Size(45, 17)
        Me.r_CB.TabIndex = 8
        Me.r_CB.Text = "r"
        Me.r_CB.UseVisualStyleBackColor = True
        '
        'i_CB
        '
        Me.i_CB.AutoSize = True
        Me.i_CB.Location = New System.Drawing.Point(222, 19)
        Me.i_CB.Name = "i_CB"
        Me.i_CB.Size = New System.Drawing.Size(45, 17)
        Me.i_CB.TabIndex = 9
        Me.i_CB.Text = "i"
        Me.i_CB.UseVisualStyleBackColor = True
        '
        'z_CB
        '
        Me.z_CB.AutoSize = True
        Me.z_CB.Location = New System.Drawing.Point(275, 19)
        Me.z_CB.Name = "z_CB"
        Me.z_CB.Size = New System.Drawing.Size(45, 17)
        Me.z_CB.TabIndex = 10
        Me.z_CB.Text = "z"
        Me.z_CB.UseVisualStyleBackColor = True
        '
        'MarkerSize_Lbl
        '
        Me.MarkerSize_Lbl.AutoSize = True
        Me.MarkerSize_Lbl.Location = New System.Drawing.Point(10, 126)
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
        Me.MarkerSize_UD.Location = New System.Drawing.Point(90, 124)
        Me.MarkerSize_UD.Name = "MarkerSize_UD"
        Me.MarkerSize_UD.Size = New System.Drawing.Size(45, 20)
        Me.MarkerSize_UD.TabIndex = 12
        '
        'ShowMagErrorBars_CB
        '
        Me.ShowMagErrorBars_CB.AutoSize = True
        Me.ShowMagErrorBars_CB.Location = New System.Drawing.Point(150, 125)
        Me.ShowMagErrorBars_CB.Name = "ShowMagErrorBars_CB"
        Me.ShowMagErrorBars_CB.Size = New System.Drawing.Size(100, 17)
        Me.ShowMagErrorBars_CB.TabIndex = 13
        Me.ShowMagErrorBars_CB.Text = "Error bars"
        Me.ShowMagErrorBars_CB.UseVisualStyleBackColor = True
        '
        'Download_Btn
        '
        Me.Download_Btn.Location = New System.Drawing.Point(180, 154)
        Me.Download_Btn.Name = "Download_Btn"
        Me.Download_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Download_Btn.TabIndex = 14
        Me.Download_Btn.Text = "Download"
        Me.Download_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(265, 154)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 15
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Form_SkyMapperlcg
        '
        Me.AcceptButton = Me.Download_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(350, 187)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Download_Btn)
        Me.Controls.Add(Me.ShowMagErrorBars_CB)
        Me.Controls.Add(Me.MarkerSize_UD)
        Me.Controls.Add(Me.MarkerSize_Lbl)
        Me.Controls.Add(Me.Filters_GB)
        Me.Controls.Add(Me.Radius_UD)
        Me.Controls.Add(Me.Radius_Lbl)
        Me.Controls.Add(Me.StarName_CB)
        Me.Controls.Add(Me.StarName_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SkyMapperlcg"
        Me.Text = "SkyMapper light curve"
        CType(Me.Radius_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Filters_GB.ResumeLayout(False)
        Me.Filters_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StarName_Lbl As Label
    Friend WithEvents StarName_CB As ComboBox
    Friend WithEvents Radius_Lbl As Label
    Friend WithEvents Radius_UD As NumericUpDown
    Friend WithEvents Filters_GB As GroupBox
    Friend WithEvents u_CB As CheckBox
    Friend WithEvents v_CB As CheckBox
    Friend WithEvents g_CB As CheckBox
    Friend WithEvents r_CB As CheckBox
    Friend WithEvents i_CB As CheckBox
    Friend WithEvents z_CB As CheckBox
    Friend WithEvents MarkerSize_Lbl As Label
    Friend WithEvents MarkerSize_UD As NumericUpDown
    Friend WithEvents ShowMagErrorBars_CB As CheckBox
    Friend WithEvents Download_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
