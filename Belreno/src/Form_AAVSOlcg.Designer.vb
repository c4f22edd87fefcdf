<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AAVSOlcg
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
        Me.FromDate_Lbl = New System.Windows.Forms.Label()
        Me.FromDate_TB = New System.Windows.Forms.TextBox()
        Me.ToDate_Lbl = New System.Windows.Forms.Label()
        Me.ToDate_TB = New System.Windows.Forms.TextBox()
        Me.ObsCodeFilter_Lbl = New System.Windows.Forms.Label()
        Me.ObsCodeFilter_TB = New System.Windows.Forms.TextBox()
        Me.BandsFilter_Lbl = New System.Windows.Forms.Label()
        Me.BandsFilter_TB = New System.Windows.Forms.TextBox()
        Me.Filters_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.ShowMagErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.Download_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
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
        Me.StarName_Lbl.Text = "Star name:"
        '
        'StarName_CB
        '
        Me.StarName_CB.Location = New System.Drawing.Point(130, 9)
        Me.StarName_CB.Name = "StarName_CB"
        Me.StarName_CB.Size = New System.Drawing.Size(210, 21)
        Me.StarName_CB.TabIndex = 1
        '
        'FromDate_Lbl
        '
        Me.FromDate_Lbl.AutoSize = True
        Me.FromDate_Lbl.Location = New System.Drawing.Point(10, 40)
        Me.FromDate_Lbl.Name = "FromDate_Lbl"
        Me.FromDate_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.FromDate_Lbl.TabIndex = 2
        Me.FromDate_Lbl.Text = "From JD:"
        '
        'FromDate_TB
        '
        Me.FromDate_TB.Location = New System.Drawing.Point(130, 37)
        Me.FromDate_TB.Name = "FromDate_TB"
        Me.FromDate_TB.Size = New System.Drawing.Size(80, 20)
        Me.FromDate_TB.TabIndex = 3
        '
        'ToDate_Lbl
        '
        Me.ToDate_Lbl.AutoSize = True
        Me.ToDate_Lbl.Location = New System.Drawing.Point(220, 40)
        Me.ToDate_Lbl.Name = "ToDate_Lbl"
        Me.ToDate_Lbl.Size = New System.Drawing.Size(30, 13)
        Me.ToDate_Lbl.TabIndex = 4
        Me.ToDate_Lbl.Text = "to:"
        '
        'ToDate_TB
        '
        Me.ToDate_TB.Location = New System.Drawing.Point(260, 37)
        Me.ToDate_TB.Name = "ToDate_TB"
        Me.ToDate_TB.Size = New System.Drawing.Size(80, 20)
        Me.ToDate_TB.TabIndex = 5
        '
        'ObsCodeFilter_Lbl
        '
        Me.ObsCodeFilter_Lbl.AutoSize = True
        Me.ObsCodeFilter_Lbl.Location = New System.Drawing.Point(10, 68)
        Me.ObsCodeFilter_Lbl.Name = "ObsCodeFilter_Lbl"
        Me.ObsCodeFilter_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.ObsCodeFilter_Lbl.TabIndex = 6
        Me.ObsCodeFilter_Lbl.Text = "Observer codes:"
        '
        'ObsCodeFilter_TB
        '
        Me.ObsCodeFilter_TB.Location = New System.Drawing.Point(130, 65)
        Me.ObsCodeFilter_TB.Name = "ObsCodeFilter_TB"
        Me.ObsCodeFilter_TB.Size = New System.Drawing.Size(210, 20)
        Me.ObsCodeFilter_TB.TabIndex = 7
        '
        'BandsFilter_Lbl
        '
        Me.BandsFilter_Lbl.AutoSize = True
        Me.BandsFilter_Lbl.Location = New System.Drawing.Point(10, 96)
        Me.BandsFilter_Lbl.Name = "BandsFilter_Lbl"
        Me.BandsFilter_Lbl.Size = New System.Drawing.Size(100, 13)
        Me.BandsFilter_Lbl.TabIndex = 8
        Me.BandsFilter_Lbl.Text = "Bands:"
        '
        'BandsFilter_TB
        '
        Me.BandsFilter_TB.Location = New System.Drawing.Point(130, 93)
        Me.BandsFilter_TB.Name = "BandsFilter_TB"
        Me.BandsFilter_TB.Size = New System.Drawing.Size(210, 20)
        Me.BandsFilter_TB.TabIndex = 9
        '
        'Filters_Lbl
        '
        Me.Filters_Lbl.AutoSize = True
        Me.Filters_Lbl.Location = New System.Drawing.Point(130, 116)
        Me.Filters_Lbl.Name = "Filters_Lbl"
        Me.Filters_Lbl.Size = New System.Drawing.Size(210, 13)
        Me.Filters_Lbl.TabIndex = 10
        Me.Filters_Lbl.Text = "Comma separated; empty for all."
        '
        'MarkerSize_Lbl
        '
        Me.MarkerSize_Lbl.AutoSize = True
        Me.MarkerSize_Lbl.Location = New System.Drawing.Point(10, 140)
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
        Me.MarkerSize_UD.Location = New System.Drawing.Point(90, 138)
        Me.MarkerSize_UD.Name = "MarkerSize_UD"
        Me.MarkerSize_UD.Size = New System.Drawing.Size(45, 20)
        Me.MarkerSize_UD.TabIndex = 12
        '
        'ShowMagErrorBars_CB
        '
        Me.ShowMagErrorBars_CB.AutoSize = True
        Me.ShowMagErrorBars_CB.Location = New System.Drawing.Point(150, 139)
        Me.ShowMagErrorBars_CB.Name = "ShowMagErrorBars_CB"
        Me.ShowMagErrorBars_CB.Size = New System.Drawing.Size(100, 17)
        Me.ShowMagErrorBars_CB.TabIndex = 13
        Me.ShowMagErrorBars_CB.Text = "Error bars"
        Me.ShowMagErrorBars_CB.UseVisualStyleBackColor = True
        '
        'Download_Btn
        '
        Me.Download_Btn.Location = New System.Drawing.Point(180, 168)
        Me.Download_Btn.Name = "Download_Btn"
        Me.Download_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Download_Btn.TabIndex = 14
        Me.Download_Btn.Text = "Download"
        Me.Download_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(265, 168)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 15
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Form_AAVSOlcg
        '
        Me.AcceptButton = Me.Download_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(350, 201)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Download_Btn)
        Me.Controls.Add(Me.ShowMagErrorBars_CB)
        Me.Controls.Add(Me.MarkerSize_UD)
        Me.Controls.Add(Me.MarkerSize_Lbl)
        Me.Controls.Add(Me.Filters_Lbl)
        Me.Controls.Add(Me.BandsFilter_TB)
        Me.Controls.Add(Me.BandsFilter_Lbl)
        Me.Controls.Add(Me.ObsCodeFilter_TB)
        Me.Controls.Add(Me.ObsCodeFilter_Lbl)
        Me.Controls.Add(Me.ToDate_TB)
        Me.Controls.Add(Me.ToDate_Lbl)
        Me.Controls.Add(Me.FromDate_TB)
        Me.Controls.Add(Me.FromDate_Lbl)
        Me.Controls.Add(Me.StarName_CB)
        Me.Controls.Add(Me.StarName_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_AAVSOlcg"
        Me.Text = "AAVSO light curve"
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StarName_Lbl As Label
    Friend WithEvents StarName_CB As ComboBox
    Friend WithEvents FromDate_Lbl As Label
    Friend WithEvents FromDate_TB As TextBox
    Friend WithEvents ToDate_Lbl As Label
    Friend WithEvents ToDate_TB As TextBox
    Friend WithEvents ObsCodeFilter_Lbl As Label
    Friend WithEvents ObsCodeFilter_TB As TextBox
    Friend WithEvents BandsFilter_Lbl As Label
    Friend WithEvents BandsFilter_TB As TextBox
    Friend WithEvents Filters_Lbl As Label
    Friend WithEvents MarkerSize_Lbl As Label
    Friend WithEvents MarkerSize_UD As NumericUpDown
    Friend WithEvents ShowMagErrorBars_CB As CheckBox
    Friend WithEvents Download_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
