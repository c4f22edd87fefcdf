<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObsWinExportObsForm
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
        Me.Selector_GB = New System.Windows.Forms.GroupBox()
        Me.All_RB = New System.Windows.Forms.RadioButton()
        Me.Active_RB = New System.Windows.Forms.RadioButton()
        Me.Visible_RB = New System.Windows.Forms.RadioButton()
        Me.ActiveVisible_RB = New System.Windows.Forms.RadioButton()
        Me.Fields_GB = New System.Windows.Forms.GroupBox()
        Me.Field1_CB = New System.Windows.Forms.ComboBox()
        Me.Field2_CB = New System.Windows.Forms.ComboBox()
        Me.Field3_CB = New System.Windows.Forms.ComboBox()
        Me.Field4_CB = New System.Windows.Forms.ComboBox()
        Me.Field5_CB = New System.Windows.Forms.ComboBox()
        Me.Field6_CB = New System.Windows.Forms.ComboBox()
        Me.Header_CB = New System.Windows.Forms.CheckBox()
        Me.Separator_Lbl = New System.Windows.Forms.Label()
        Me.Separator_CB = New System.Windows.Forms.ComboBox()
        Me.SkipFainterThan_CB = New System.Windows.Forms.CheckBox()
        Me.FileName_Lbl = New System.Windows.Forms.Label()
        Me.FileName_TB = New System.Windows.Forms.TextBox()
        Me.Browse_Btn = New System.Windows.Forms.Button()
        Me.Export_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Selector_GB.SuspendLayout()
        Me.Fields_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Selector_GB
        '
        Me.Selector_GB.Controls.Add(Me.ActiveVisible_RB)
        Me.Selector_GB.Controls.Add(Me.Visible_RB)
        Me.Selector_GB.Controls.Add(Me.Active_RB)
        Me.Selector_GB.Controls.Add(Me.All_RB)
        Me.Selector_GB.Location = New System.Drawing.Point(8, 6)
        Me.Selector_GB.Name = "Selector_GB"
        Me.Selector_GB.Size = New System.Drawing.Size(344, 68)
        Me.Selector_GB.TabIndex = 0
        Me.Selector_GB.Text = "Observations"
        '
        'All_RB
        '
        Me.All_RB.AutoSize = True
        Me.All_RB.Location = New System.Drawing.Point(10, 19)
        Me.All_RB.Name = "All_RB"
        Me.All_RB.Size = New System.Drawing.Size(36, 17)
        Me.All_RB.TabIndex = 0
        Me.All_RB.Text = "All"
        Me.All_RB.UseVisualStyleBackColor = True
        '
        'Active_RB
        '
        Me.Active_RB.AutoSize = True
        Me.Active_RB.Location = New System.Drawing.Point(170, 19)
        Me.Active_RB.Name = "Active_RB"
        Me.Active_RB.Size = New System.Drawing.Size(55, 17)
        Me.Active_RB.TabIndex = 1
        Me.Active_RB.Text = "Active"
        Me.Active_RB.UseVisualStyleBackColor = True
        '
        'Visible_RB
        '
        Me.Visible_RB.AutoSize = True
        Me.Visible_RB.Location = New System.Drawing.Point(10, 42)
        Me.Visible_RB.Name = "Visible_RB"
        Me.Visible_RB.Size = New System.Drawing.Size(102, 17)
        Me.Visible_RB.TabIndex = 2
        Me.Visible_RB.Text = "Currently visible"
        Me.Visible_RB.UseVisualStyleBackColor = True
        '
        'ActiveVisible_RB
        '
        Me.ActiveVisible_RB.AutoSize = True
        Me.ActiveVisible_RB.Location = New System.Drawing.Point(170, 42)
        Me.ActiveVisible_RB.Name = "ActiveVisible_RB"
        Me.ActiveVisible_RB.Size = New System.Drawing.Size(150, 17)
        Me.ActiveVisible_RB.TabIndex = 3
        Me.ActiveVisible_RB.Text = "Active and currently visible"
        Me.ActiveVisible_RB.UseVisualStyleBackColor = True
        '
        'Fields_GB
        '
        Me.Fields_GB.Controls.Add(Me.Header_CB)
        Me.Fields_GB.Controls.Add(Me.Field6_CB)
        Me.Fields_GB.Controls.Add(Me.Field5_CB)
        Me.Fields_GB.Controls.Add(Me.Field4_CB)
        Me.Fields_GB.Controls.Add(Me.Field3_CB)
        Me.Fields_GB.Controls.Add(Me.Field2_CB)
        Me.Fields_GB.Controls.Add(Me.Field1_CB)
        Me.Fields_GB.Location = New System.Drawing.Point(8, 80)
        Me.Fields_GB.Name = "Fields_GB"
        Me.Fields_GB.Size = New System.Drawing.Size(344, 108)
        Me.Fields_GB.TabIndex = 1
        Me.Fields_GB.Text = "Columns"
        '
        'Field1_CB
        '
        Me.Field1_CB.Location = New System.Drawing.Point(10, 20)
        Me.Field1_CB.Name = "Field1_CB"
        Me.Field1_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field1_CB.TabIndex = 0
        Me.Field1_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Field2_CB
        '
        Me.Field2_CB.Location = New System.Drawing.Point(122, 20)
        Me.Field2_CB.Name = "Field2_CB"
        Me.Field2_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field2_CB.TabIndex = 1
        Me.Field2_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Field3_CB
        '
        Me.Field3_CB.Location = New System.Drawing.Point(234, 20)
        Me.Field3_CB.Name = "Field3_CB"
        Me.Field3_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field3_CB.TabIndex = 2
        Me.Field3_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Field4_CB
        '
        Me.Field4_CB.Location = New System.Drawing.Point(10, 50)
        Me.Field4_CB.Name = "Field4_CB"
        Me.Field4_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field4_CB.TabIndex = 3
        Me.Field4_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Field5_CB
        '
        Me.Field5_CB.Location = New System.Drawing.Point(122, 50)
        Me.Field5_CB.Name = "Field5_CB"
        Me.Field5_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field5_CB.TabIndex = 4
        Me.Field5_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Field6_CB
        '
        Me.Field6_CB.Location = New System.Drawing.Point(234, 50)
        Me.Field6_CB.Name = "Field6_CB"
        Me.Field6_CB.Size = New System.Drawing.Size(100, 21)
        Me.Field6_CB.TabIndex = 5
        Me.Field6_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Header_CB
        '
        Me.Header_CB.AutoSize = True
        Me.Header_CB.Location = New System.Drawing.Point(10, 80)
        Me.Header_CB.Name = "Header_CB"
        Me.Header_CB.Size = New System.Drawing.Size(122, 17)
        Me.Header_CB.TabIndex = 6
        Me.Header_CB.Text = "Column names line"
        Me.Header_CB.UseVisualStyleBackColor = True
        '
        'Separator_Lbl
        '
        Me.Separator_Lbl.AutoSize = True
        Me.Separator_Lbl.Location = New System.Drawing.Point(8, 199)
        Me.Separator_Lbl.Name = "Separator_Lbl"
        Me.Separator_Lbl.Size = New System.Drawing.Size(56, 13)
        Me.Separator_Lbl.TabIndex = 2
        Me.Separator_Lbl.Text = "Separator:"
        '
        'Separator_CB
        '
        Me.Separator_CB.Location = New System.Drawing.Point(80, 195)
        Me.Separator_CB.Name = "Separator_CB"
        Me.Separator_CB.Size = New System.Drawing.Size(100, 21)
        Me.Separator_CB.TabIndex = 3
        Me.Separator_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'SkipFainterThan_CB
        '
        Me.SkipFainterThan_CB.AutoSize = True
        Me.SkipFainterThan_CB.Location = New System.Drawing.Point(190, 197)
        Me.SkipFainterThan_CB.Name = "SkipFainterThan_CB"
        Me.SkipFainterThan_CB.Size = New System.Drawing.Size(160, 17)
        Me.SkipFainterThan_CB.TabIndex = 4
        Me.SkipFainterThan_CB.Text = "Skip fainter-than values"
        Me.SkipFainterThan_CB.UseVisualStyleBackColor = True
        '
        'FileName_Lbl
        '
        Me.FileName_Lbl.AutoSize = True
        Me.FileName_Lbl.Location = New System.Drawing.Point(8, 230)
        Me.FileName_Lbl.Name = "FileName_Lbl"
        Me.FileName_Lbl.Size = New System.Drawing.Size(26, 13)
        Me.FileName_Lbl.TabIndex = 5
        Me.FileName_Lbl.Text = "File:"
        '
        'FileName_TB
        '
        Me.FileName_TB.Location = New System.Drawing.Point(40, 226)
        Me.FileName_TB.Name = "FileName_TB"
        Me.FileName_TB.Size = New System.Drawing.Size(268, 20)
        Me.FileName_TB.TabIndex = 6
        '
        'Browse_Btn
        '
        Me.Browse_Btn.Location = New System.Drawing.Point(314, 225)
        Me.Browse_Btn.Name = "Browse_Btn"
        Me.Browse_Btn.Size = New System.Drawing.Size(38, 22)
        Me.Browse_Btn.TabIndex = 7
        Me.Browse_Btn.Text = "..."
        Me.Browse_Btn.UseVisualStyleBackColor = True
        '
        'Export_Btn
        '
        Me.Export_Btn.Location = New System.Drawing.Point(8, 262)
        Me.Export_Btn.Name = "Export_Btn"
        Me.Export_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Export_Btn.TabIndex = 8
        Me.Export_Btn.Text = "Export"
        Me.Export_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(277, 262)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 9
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'ObsWinExportObsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 294)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Export_Btn)
        Me.Controls.Add(Me.Browse_Btn)
        Me.Controls.Add(Me.FileName_TB)
        Me.Controls.Add(Me.FileName_Lbl)
        Me.Controls.Add(Me.SkipFainterThan_CB)
        Me.Controls.Add(Me.Separator_CB)
        Me.Controls.Add(Me.Separator_Lbl)
        Me.Controls.Add(Me.Fields_GB)
        Me.Controls.Add(Me.Selector_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObsWinExportObsForm"
        Me.Text = "Export observations"
        Me.Selector_GB.ResumeLayout(False)
        Me.Selector_GB.PerformLayout()
        Me.Fields_GB.ResumeLayout(False)
        Me.Fields_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Selector_GB As GroupBox
    Friend WithEvents All_RB As RadioButton
    Friend WithEvents Active_RB As RadioButton
    Friend WithEvents Visible_RB As RadioButton
    Friend WithEvents ActiveVisible_RB As RadioButton
    Friend WithEvents Fields_GB As GroupBox
    Friend WithEvents Field1_CB As ComboBox
    Friend WithEvents Field2_CB As ComboBox
    Friend WithEvents Field3_CB As ComboBox
    Friend WithEvents Field4_CB As ComboBox
    Friend WithEvents Field5_CB As ComboBox
    Friend WithEvents Field6_CB As ComboBox
    Friend WithEvents Header_CB As CheckBox
    Friend WithEvents Separator_Lbl As Label
    Friend WithEvents Separator_CB As ComboBox
    Friend WithEvents SkipFainterThan_CB As CheckBox
    Friend WithEvents FileName_Lbl As Label
    Friend WithEvents FileName_TB As TextBox
    Friend WithEvents Browse_Btn As Button
    Friend WithEvents Export_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
