<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddObsSetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddObsSetForm))
        Me.MagOffset_TB = New System.Windows.Forms.TextBox()
        Me.JDToday_Lbl = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ApplyHC_Btn = New System.Windows.Forms.Button()
        Me.StarName_TB = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.HelioCorrected_CB = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ApplyOffsets_Btn = New System.Windows.Forms.Button()
        Me.ShowMagErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.MagDotSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MagErrorColor_Lbl = New System.Windows.Forms.Label()
        Me.MagColor_Lbl = New System.Windows.Forms.Label()
        Me.Observer_TB = New System.Windows.Forms.TextBox()
        Me.Collapse_Btn2 = New System.Windows.Forms.Button()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.Collapse_Btn1 = New System.Windows.Forms.Button()
        Me.ListViewCounterLabel = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImportData_GB = New System.Windows.Forms.GroupBox()
        Me.ColumnAttributesLabel = New System.Windows.Forms.Label()
        Me.PasteDataBtn = New System.Windows.Forms.Button()
        Me.FormatFormLabel = New System.Windows.Forms.Label()
        Me.TimeOffset_TB = New System.Windows.Forms.TextBox()
        Me.ButtonsPanel = New System.Windows.Forms.Panel()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.Description_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Offsets_GB = New System.Windows.Forms.GroupBox()
        Me.Description_GB = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MagDotSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainPanel.SuspendLayout()
        Me.ImportData_GB.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.Offsets_GB.SuspendLayout()
        Me.Description_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'MagOffset_TB
        '
        Me.MagOffset_TB.Location = New System.Drawing.Point(204, 20)
        Me.MagOffset_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MagOffset_TB.Name = "MagOffset_TB"
        Me.MagOffset_TB.Size = New System.Drawing.Size(58, 20)
        Me.MagOffset_TB.TabIndex = 19
        '
        'JDToday_Lbl
        '
        Me.JDToday_Lbl.AutoSize = True
        Me.JDToday_Lbl.Location = New System.Drawing.Point(22, 29)
        Me.JDToday_Lbl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.JDToday_Lbl.Name = "JDToday_Lbl"
        Me.JDToday_Lbl.Size = New System.Drawing.Size(49, 13)
        Me.JDToday_Lbl.TabIndex = 18
        Me.JDToday_Lbl.Text = "JD today"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.JDToday_Lbl)
        Me.GroupBox1.Location = New System.Drawing.Point(218, 50)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(145, 55)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DatesTD:"
        '
        'ApplyHC_Btn
        '
        Me.ApplyHC_Btn.Location = New System.Drawing.Point(12, 50)
        Me.ApplyHC_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ApplyHC_Btn.Name = "ApplyHC_Btn"
        Me.ApplyHC_Btn.Size = New System.Drawing.Size(178, 27)
        Me.ApplyHC_Btn.TabIndex = 16
        Me.ApplyHC_Btn.Text = "Identify, &Calculate and Apply"
        Me.ApplyHC_Btn.UseVisualStyleBackColor = True
        '
        'StarName_TB
        '
        Me.StarName_TB.Location = New System.Drawing.Point(113, 11)
        Me.StarName_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StarName_TB.Name = "StarName_TB"
        Me.StarName_TB.Size = New System.Drawing.Size(253, 20)
        Me.StarName_TB.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(136, 25)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "(ie: RR Lyr)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 14)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Star name:"
        '
        'HelioCorrected_CB
        '
        Me.HelioCorrected_CB.AutoSize = True
        Me.HelioCorrected_CB.Location = New System.Drawing.Point(12, 88)
        Me.HelioCorrected_CB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.HelioCorrected_CB.Name = "HelioCorrected_CB"
        Me.HelioCorrected_CB.Size = New System.Drawing.Size(169, 17)
        Me.HelioCorrected_CB.TabIndex = 13
        Me.HelioCorrected_CB.Text = "Helio-/Geo-central corrected"
        Me.HelioCorrected_CB.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 25)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Time offset:"
        '
        'ApplyOffsets_Btn
        '
        Me.ApplyOffsets_Btn.Location = New System.Drawing.Point(273, 16)
        Me.ApplyOffsets_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ApplyOffsets_Btn.Name = "ApplyOffsets_Btn"
        Me.ApplyOffsets_Btn.Size = New System.Drawing.Size(98, 27)
        Me.ApplyOffsets_Btn.TabIndex = 0
        Me.ApplyOffsets_Btn.Text = "Apply offsets"
        Me.ApplyOffsets_Btn.UseVisualStyleBackColor = True
        '
        'ShowMagErrorBars_CB
        '
        Me.ShowMagErrorBars_CB.AutoSize = True
        Me.ShowMagErrorBars_CB.Checked = True
        Me.ShowMagErrorBars_CB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowMagErrorBars_CB.Location = New System.Drawing.Point(238, 116)
        Me.ShowMagErrorBars_CB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowMagErrorBars_CB.Name = "ShowMagErrorBars_CB"
        Me.ShowMagErrorBars_CB.Size = New System.Drawing.Size(133, 17)
        Me.ShowMagErrorBars_CB.TabIndex = 12
        Me.ShowMagErrorBars_CB.Text = "Show mag error bars"
        Me.ShowMagErrorBars_CB.UseVisualStyleBackColor = True
        '
        'MagDotSize_UD
        '
        Me.MagDotSize_UD.Location = New System.Drawing.Point(326, 89)
        Me.MagDotSize_UD.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MagDotSize_UD.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.MagDotSize_UD.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.MagDotSize_UD.Name = "MagDotSize_UD"
        Me.MagDotSize_UD.Size = New System.Drawing.Size(39, 20)
        Me.MagDotSize_UD.TabIndex = 11
        Me.MagDotSize_UD.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(227, 91)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Magnitude dotsize:"
        '
        'MagErrorColor_Lbl
        '
        Me.MagErrorColor_Lbl.AutoSize = True
        Me.MagErrorColor_Lbl.Location = New System.Drawing.Point(16, 118)
        Me.MagErrorColor_Lbl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MagErrorColor_Lbl.Name = "MagErrorColor_Lbl"
        Me.MagErrorColor_Lbl.Size = New System.Drawing.Size(90, 13)
        Me.MagErrorColor_Lbl.TabIndex = 9
        Me.MagErrorColor_Lbl.Text = "Mag error color:"
        '
        'MagColor_Lbl
        '
        Me.MagColor_Lbl.AutoSize = True
        Me.MagColor_Lbl.Location = New System.Drawing.Point(16, 94)
        Me.MagColor_Lbl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MagColor_Lbl.Name = "MagColor_Lbl"
        Me.MagColor_Lbl.Size = New System.Drawing.Size(85, 13)
        Me.MagColor_Lbl.TabIndex = 8
        Me.MagColor_Lbl.Text = "Marker color:"
        '
        'Observer_TB
        '
        Me.Observer_TB.Location = New System.Drawing.Point(113, 63)
        Me.Observer_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Observer_TB.Name = "Observer_TB"
        Me.Observer_TB.Size = New System.Drawing.Size(253, 20)
        Me.Observer_TB.TabIndex = 7
        '
        'Collapse_Btn2
        '
        Me.Collapse_Btn2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Collapse_Btn2.Location = New System.Drawing.Point(343, 417)
        Me.Collapse_Btn2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Collapse_Btn2.Name = "Collapse_Btn2"
        Me.Collapse_Btn2.Size = New System.Drawing.Size(24, 24)
        Me.Collapse_Btn2.TabIndex = 10
        Me.Collapse_Btn2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Collapse_Btn2.UseVisualStyleBackColor = False
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.Collapse_Btn1)
        Me.MainPanel.Controls.Add(Me.ListViewCounterLabel)
        Me.MainPanel.Controls.Add(Me.ListView1)
        Me.MainPanel.Controls.Add(Me.Collapse_Btn2)
        Me.MainPanel.Controls.Add(Me.ImportData_GB)
        Me.MainPanel.Location = New System.Drawing.Point(6, 152)
        Me.MainPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(375, 446)
        Me.MainPanel.TabIndex = 15
        '
        'Collapse_Btn1
        '
        Me.Collapse_Btn1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Collapse_Btn1.Location = New System.Drawing.Point(343, 2)
        Me.Collapse_Btn1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Collapse_Btn1.Name = "Collapse_Btn1"
        Me.Collapse_Btn1.Size = New System.Drawing.Size(24, 24)
        Me.Collapse_Btn1.TabIndex = 8
        Me.Collapse_Btn1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Collapse_Btn1.UseVisualStyleBackColor = False
        '
        'ListViewCounterLabel
        '
        Me.ListViewCounterLabel.AutoSize = True
        Me.ListViewCounterLabel.Location = New System.Drawing.Point(15, 417)
        Me.ListViewCounterLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ListViewCounterLabel.Name = "ListViewCounterLabel"
        Me.ListViewCounterLabel.Size = New System.Drawing.Size(83, 13)
        Me.ListViewCounterLabel.TabIndex = 4
        Me.ListViewCounterLabel.Text = "0 observations"
        Me.ListViewCounterLabel.Visible = False
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(4, 117)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(368, 297)
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ImportData_GB
        '
        Me.ImportData_GB.Controls.Add(Me.ColumnAttributesLabel)
        Me.ImportData_GB.Controls.Add(Me.PasteDataBtn)
        Me.ImportData_GB.Controls.Add(Me.FormatFormLabel)
        Me.ImportData_GB.Location = New System.Drawing.Point(4, 25)
        Me.ImportData_GB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImportData_GB.Name = "ImportData_GB"
        Me.ImportData_GB.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ImportData_GB.Size = New System.Drawing.Size(368, 88)
        Me.ImportData_GB.TabIndex = 0
        Me.ImportData_GB.TabStop = False
        Me.ImportData_GB.Text = "Import data: "
        '
        'ColumnAttributesLabel
        '
        Me.ColumnAttributesLabel.AutoSize = True
        Me.ColumnAttributesLabel.Location = New System.Drawing.Point(9, 48)
        Me.ColumnAttributesLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ColumnAttributesLabel.Name = "ColumnAttributesLabel"
        Me.ColumnAttributesLabel.Size = New System.Drawing.Size(112, 13)
        Me.ColumnAttributesLabel.TabIndex = 3
        Me.ColumnAttributesLabel.Text = "Column attributes: xxx"
        '
        'PasteDataBtn
        '
        Me.PasteDataBtn.Location = New System.Drawing.Point(240, 52)
        Me.PasteDataBtn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PasteDataBtn.Name = "PasteDataBtn"
        Me.PasteDataBtn.Size = New System.Drawing.Size(122, 30)
        Me.PasteDataBtn.TabIndex = 2
        Me.PasteDataBtn.Text = "Paste: xxx..."
        Me.PasteDataBtn.UseVisualStyleBackColor = True
        '
        'FormatFormLabel
        '
        Me.FormatFormLabel.AutoSize = True
        Me.FormatFormLabel.Location = New System.Drawing.Point(9, 33)
        Me.FormatFormLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FormatFormLabel.Name = "FormatFormLabel"
        Me.FormatFormLabel.Size = New System.Drawing.Size(212, 13)
        Me.FormatFormLabel.TabIndex = 1
        Me.FormatFormLabel.Text = "Format: None from: xxxxx. Nr columns: xx "
        '
        'TimeOffset_TB
        '
        Me.TimeOffset_TB.Location = New System.Drawing.Point(73, 20)
        Me.TimeOffset_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TimeOffset_TB.Name = "TimeOffset_TB"
        Me.TimeOffset_TB.Size = New System.Drawing.Size(58, 20)
        Me.TimeOffset_TB.TabIndex = 13
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.Controls.Add(Me.CancelBtn)
        Me.ButtonsPanel.Controls.Add(Me.OKBtn)
        Me.ButtonsPanel.Location = New System.Drawing.Point(6, 715)
        Me.ButtonsPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.Size = New System.Drawing.Size(375, 38)
        Me.ButtonsPanel.TabIndex = 16
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(207, 5)
        Me.CancelBtn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(91, 26)
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(78, 5)
        Me.OKBtn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(91, 26)
        Me.OKBtn.TabIndex = 4
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'Description_TB
        '
        Me.Description_TB.Location = New System.Drawing.Point(113, 37)
        Me.Description_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Description_TB.Name = "Description_TB"
        Me.Description_TB.Size = New System.Drawing.Size(253, 20)
        Me.Description_TB.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 66)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Observer:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Description:"
        '
        'Offsets_GB
        '
        Me.Offsets_GB.Controls.Add(Me.MagOffset_TB)
        Me.Offsets_GB.Controls.Add(Me.GroupBox1)
        Me.Offsets_GB.Controls.Add(Me.ApplyHC_Btn)
        Me.Offsets_GB.Controls.Add(Me.Label7)
        Me.Offsets_GB.Controls.Add(Me.TimeOffset_TB)
        Me.Offsets_GB.Controls.Add(Me.HelioCorrected_CB)
        Me.Offsets_GB.Controls.Add(Me.Label6)
        Me.Offsets_GB.Controls.Add(Me.ApplyOffsets_Btn)
        Me.Offsets_GB.Location = New System.Drawing.Point(6, 598)
        Me.Offsets_GB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Offsets_GB.Name = "Offsets_GB"
        Me.Offsets_GB.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Offsets_GB.Size = New System.Drawing.Size(372, 113)
        Me.Offsets_GB.TabIndex = 14
        Me.Offsets_GB.TabStop = False
        '
        'Description_GB
        '
        Me.Description_GB.Controls.Add(Me.StarName_TB)
        Me.Description_GB.Controls.Add(Me.Label8)
        Me.Description_GB.Controls.Add(Me.ShowMagErrorBars_CB)
        Me.Description_GB.Controls.Add(Me.MagDotSize_UD)
        Me.Description_GB.Controls.Add(Me.Label5)
        Me.Description_GB.Controls.Add(Me.MagErrorColor_Lbl)
        Me.Description_GB.Controls.Add(Me.MagColor_Lbl)
        Me.Description_GB.Controls.Add(Me.Observer_TB)
        Me.Description_GB.Controls.Add(Me.Description_TB)
        Me.Description_GB.Controls.Add(Me.Label2)
        Me.Description_GB.Controls.Add(Me.Label1)
        Me.Description_GB.Location = New System.Drawing.Point(6, 5)
        Me.Description_GB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Description_GB.Name = "Description_GB"
        Me.Description_GB.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Description_GB.Size = New System.Drawing.Size(375, 139)
        Me.Description_GB.TabIndex = 13
        Me.Description_GB.TabStop = False
        '
        'AddObsSetForm
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(387, 758)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.ButtonsPanel)
        Me.Controls.Add(Me.Offsets_GB)
        Me.Controls.Add(Me.Description_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddObsSetForm"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.MagDotSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.ImportData_GB.ResumeLayout(False)
        Me.ImportData_GB.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.Offsets_GB.ResumeLayout(False)
        Me.Offsets_GB.PerformLayout()
        Me.Description_GB.ResumeLayout(False)
        Me.Description_GB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MagOffset_TB As TextBox
    Friend WithEvents JDToday_Lbl As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ApplyHC_Btn As Button
    Friend WithEvents StarName_TB As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents HelioCorrected_CB As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents ApplyOffsets_Btn As Button
    Friend WithEvents ShowMagErrorBars_CB As CheckBox
    Friend WithEvents MagDotSize_UD As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents MagErrorColor_Lbl As Label
    Friend WithEvents MagColor_Lbl As Label
    Friend WithEvents Observer_TB As TextBox
    Friend WithEvents Collapse_Btn2 As Button
    Friend WithEvents MainPanel As Panel
    Friend WithEvents Collapse_Btn1 As Button
    Friend WithEvents ListViewCounterLabel As Label
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ImportData_GB As GroupBox
    Friend WithEvents ColumnAttributesLabel As Label
    Friend WithEvents PasteDataBtn As Button
    Friend WithEvents FormatFormLabel As Label
    Friend WithEvents TimeOffset_TB As TextBox
    Friend WithEvents ButtonsPanel As Panel
    Friend WithEvents CancelBtn As Button
    Friend WithEvents OKBtn As Button
    Friend WithEvents Description_TB As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Offsets_GB As GroupBox
    Friend WithEvents Description_GB As GroupBox
End Class
