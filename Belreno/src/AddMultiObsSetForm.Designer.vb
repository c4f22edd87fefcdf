<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddMultiObsSetForm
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
        Me.Source_GB = New System.Windows.Forms.GroupBox()
        Me.Clipboard_RB = New System.Windows.Forms.RadioButton()
        Me.File_RB = New System.Windows.Forms.RadioButton()
        Me.Format_GB = New System.Windows.Forms.GroupBox()
        Me.Format_Lbl = New System.Windows.Forms.Label()
        Me.Format_CB = New System.Windows.Forms.ComboBox()
        Me.Delimiter_Lbl = New System.Windows.Forms.Label()
        Me.Delimiter_CB = New System.Windows.Forms.ComboBox()
        Me.Skip_GB = New System.Windows.Forms.GroupBox()
        Me.SkipFirst_CB = New System.Windows.Forms.CheckBox()
        Me.SkipFirst_UD = New System.Windows.Forms.NumericUpDown()
        Me.SkipStartingWith_CB = New System.Windows.Forms.CheckBox()
        Me.SkipStartingWith_TB = New System.Windows.Forms.TextBox()
        Me.Split_GB = New System.Windows.Forms.GroupBox()
        Me.Gap_RB = New System.Windows.Forms.RadioButton()
        Me.GapSize_TB = New System.Windows.Forms.TextBox()
        Me.ChangeValue_RB = New System.Windows.Forms.RadioButton()
        Me.ChangeValueColumn_UD = New System.Windows.Forms.NumericUpDown()
        Me.HelioCorrected_CB = New System.Windows.Forms.CheckBox()
        Me.LinuxFile_CB = New System.Windows.Forms.CheckBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        CType(Me.SkipFirst_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChangeValueColumn_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Source_GB.SuspendLayout()
        Me.Format_GB.SuspendLayout()
        Me.Skip_GB.SuspendLayout()
        Me.Split_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Source_GB
        '
        Me.Source_GB.Controls.Add(Me.Clipboard_RB)
        Me.Source_GB.Controls.Add(Me.File_RB)
        Me.Source_GB.Location = New System.Drawing.Point(12, 8)
        Me.Source_GB.Name = "Source_GB"
        Me.Source_GB.Size = New System.Drawing.Size(316, 45)
        Me.Source_GB.Text = "Data source"
        '
        'Clipboard_RB
        '
        Me.Clipboard_RB.AutoSize = True
        Me.Clipboard_RB.Checked = True
        Me.Clipboard_RB.TabStop = True
        Me.Clipboard_RB.UseVisualStyleBackColor = True
        Me.Clipboard_RB.Location = New System.Drawing.Point(10, 18)
        Me.Clipboard_RB.Name = "Clipboard_RB"
        Me.Clipboard_RB.Size = New System.Drawing.Size(69, 17)
        Me.Clipboard_RB.TabIndex = 0
        Me.Clipboard_RB.Text = "Clipboard"
        '
        'File_RB
        '
        Me.File_RB.AutoSize = True
        Me.File_RB.UseVisualStyleBackColor = True
        Me.File_RB.Location = New System.Drawing.Point(120, 18)
        Me.File_RB.Name = "File_RB"
        Me.File_RB.Size = New System.Drawing.Size(41, 17)
        Me.File_RB.TabIndex = 1
        Me.File_RB.Text = "File"
        '
        'Format_GB
        '
        Me.Format_GB.Controls.Add(Me.Format_Lbl)
        Me.Format_GB.Controls.Add(Me.Format_CB)
        Me.Format_GB.Controls.Add(Me.Delimiter_Lbl)
        Me.Format_GB.Controls.Add(Me.Delimiter_CB)
        Me.Format_GB.Location = New System.Drawing.Point(12, 58)
        Me.Format_GB.Name = "Format_GB"
        Me.Format_GB.Size = New System.Drawing.Size(316, 72)
        Me.Format_GB.Text = "Columns"
        '
        'Format_Lbl
        '
        Me.Format_Lbl.AutoSize = True
        Me.Format_Lbl.Location = New System.Drawing.Point(10, 21)
        Me.Format_Lbl.Name = "Format_Lbl"
        Me.Format_Lbl.Size = New System.Drawing.Size(50, 13)
        Me.Format_Lbl.Text = "Format:"
        '
        'Format_CB
        '
        Me.Format_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Format_CB.FormattingEnabled = True
        Me.Format_CB.Items.AddRange(New Object() {"JD, mag", "JD, mag, value", "JD, mag, mag error", "JD, mag, mag error, value"})
        Me.Format_CB.Location = New System.Drawing.Point(90, 18)
        Me.Format_CB.Name = "Format_CB"
        Me.Format_CB.Size = New System.Drawing.Size(210, 21)
        Me.Format_CB.TabIndex = 2
        '
        'Delimiter_Lbl
        '
        Me.Delimiter_Lbl.AutoSize = True
        Me.Delimiter_Lbl.Location = New System.Drawing.Point(10, 47)
        Me.Delimiter_Lbl.Name = "Delimiter_Lbl"
        Me.Delimiter_Lbl.Size = New System.Drawing.Size(53, 13)
        Me.Delimiter_Lbl.Text = "Delimiter:"
        '
        'Delimiter_CB
        '
        Me.Delimiter_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Delimiter_CB.FormattingEnabled = True
        Me.Delimiter_CB.Items.AddRange(New Object() {"Comma ,", "Semicolon ;", "Space", "Tabulator"})
        Me.Delimiter_CB.Location = New System.Drawing.Point(90, 44)
        Me.Delimiter_CB.Name = "Delimiter_CB"
        Me.Delimiter_CB.Size = New System.Drawing.Size(120, 21)
        Me.Delimiter_CB.TabIndex = 3
        '
        'Skip_GB
        '
        Me.Skip_GB.Controls.Add(Me.SkipFirst_CB)
        Me.Skip_GB.Controls.Add(Me.SkipFirst_UD)
        Me.Skip_GB.Controls.Add(Me.SkipStartingWith_CB)
        Me.Skip_GB.Controls.Add(Me.SkipStartingWith_TB)
        Me.Skip_GB.Location = New System.Drawing.Point(12, 135)
        Me.Skip_GB.Name = "Skip_GB"
        Me.Skip_GB.Size = New System.Drawing.Size(316, 72)
        Me.Skip_GB.Text = "Rows"
        '
        'SkipFirst_CB
        '
        Me.SkipFirst_CB.AutoSize = True
        Me.SkipFirst_CB.UseVisualStyleBackColor = True
        Me.SkipFirst_CB.Location = New System.Drawing.Point(10, 20)
        Me.SkipFirst_CB.Name = "SkipFirst_CB"
        Me.SkipFirst_CB.Size = New System.Drawing.Size(96, 17)
        Me.SkipFirst_CB.TabIndex = 4
        Me.SkipFirst_CB.Text = "Skip first rows:"
        '
        'SkipFirst_UD
        '
        Me.SkipFirst_UD.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.SkipFirst_UD.Location = New System.Drawing.Point(200, 18)
        Me.SkipFirst_UD.Name = "SkipFirst_UD"
        Me.SkipFirst_UD.Size = New System.Drawing.Size(60, 20)
        Me.SkipFirst_UD.TabIndex = 5
        '
        'SkipStartingWith_CB
        '
        Me.SkipStartingWith_CB.AutoSize = True
        Me.SkipStartingWith_CB.UseVisualStyleBackColor = True
        Me.SkipStartingWith_CB.Location = New System.Drawing.Point(10, 46)
        Me.SkipStartingWith_CB.Name = "SkipStartingWith_CB"
        Me.SkipStartingWith_CB.Size = New System.Drawing.Size(140, 17)
        Me.SkipStartingWith_CB.TabIndex = 6
        Me.SkipStartingWith_CB.Text = "Skip rows starting with:"
        '
        'SkipStartingWith_TB
        '
        Me.SkipStartingWith_TB.Location = New System.Drawing.Point(200, 44)
        Me.SkipStartingWith_TB.Name = "SkipStartingWith_TB"
        Me.SkipStartingWith_TB.Size = New System.Drawing.Size(100, 20)
        Me.SkipStartingWith_TB.TabIndex = 7
        '
        'Split_GB
        '
        Me.Split_GB.Controls.Add(Me.Gap_RB)
        Me.Split_GB.Controls.Add(Me.GapSize_TB)
        Me.Split_GB.Controls.Add(Me.ChangeValue_RB)
        Me.Split_GB.Controls.Add(Me.ChangeValueColumn_UD)
        Me.Split_GB.Location = New System.Drawing.Point(12, 212)
        Me.Split_GB.Name = "Split_GB"
        Me.Split_GB.Size = New System.Drawing.Size(316, 72)
        Me.Split_GB.Text = "Start a new set at"
        '
        'Gap_RB
        '
        Me.Gap_RB.AutoSize = True
        Me.Gap_RB.Checked = True
        Me.Gap_RB.TabStop = True
        Me.Gap_RB.UseVisualStyleBackColor = True
        Me.Gap_RB.Location = New System.Drawing.Point(10, 20)
        Me.Gap_RB.Name = "Gap_RB"
        Me.Gap_RB.Size = New System.Drawing.Size(163, 17)
        Me.Gap_RB.TabIndex = 8
        Me.Gap_RB.Text = "a time gap larger than (days):"
        '
        'GapSize_TB
        '
        Me.GapSize_TB.Location = New System.Drawing.Point(200, 18)
        Me.GapSize_TB.Name = "GapSize_TB"
        Me.GapSize_TB.Size = New System.Drawing.Size(60, 20)
        Me.GapSize_TB.TabIndex = 9
        Me.GapSize_TB.Text = "1"
        '
        'ChangeValue_RB
        '
        Me.ChangeValue_RB.AutoSize = True
        Me.ChangeValue_RB.UseVisualStyleBackColor = True
        Me.ChangeValue_RB.Location = New System.Drawing.Point(10, 46)
        Me.ChangeValue_RB.Name = "ChangeValue_RB"
        Me.ChangeValue_RB.Size = New System.Drawing.Size(133, 17)
        Me.ChangeValue_RB.TabIndex = 10
        Me.ChangeValue_RB.Text = "a new value in column:"
        '
        'ChangeValueColumn_UD
        '
        Me.ChangeValueColumn_UD.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.ChangeValueColumn_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ChangeValueColumn_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.ChangeValueColumn_UD.Location = New System.Drawing.Point(200, 44)
        Me.ChangeValueColumn_UD.Name = "ChangeValueColumn_UD"
        Me.ChangeValueColumn_UD.Size = New System.Drawing.Size(50, 20)
        Me.ChangeValueColumn_UD.TabIndex = 11
        '
        'HelioCorrected_CB
        '
        Me.HelioCorrected_CB.AutoSize = True
        Me.HelioCorrected_CB.UseVisualStyleBackColor = True
        Me.HelioCorrected_CB.Location = New System.Drawing.Point(14, 292)
        Me.HelioCorrected_CB.Name = "HelioCorrected_CB"
        Me.HelioCorrected_CB.Size = New System.Drawing.Size(134, 17)
        Me.HelioCorrected_CB.TabIndex = 12
        Me.HelioCorrected_CB.Text = "Times are heliocentric"
        '
        'LinuxFile_CB
        '
        Me.LinuxFile_CB.AutoSize = True
        Me.LinuxFile_CB.UseVisualStyleBackColor = True
        Me.LinuxFile_CB.Location = New System.Drawing.Point(170, 292)
        Me.LinuxFile_CB.Name = "LinuxFile_CB"
        Me.LinuxFile_CB.Size = New System.Drawing.Size(143, 17)
        Me.LinuxFile_CB.TabIndex = 13
        Me.LinuxFile_CB.Text = "Linux file (LF line ends)"
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(172, 318)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 14
        Me.OK_Btn.Text = "Add sets"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(253, 318)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 15
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'AddMultiObsSetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 350)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.LinuxFile_CB)
        Me.Controls.Add(Me.HelioCorrected_CB)
        Me.Controls.Add(Me.Split_GB)
        Me.Controls.Add(Me.Skip_GB)
        Me.Controls.Add(Me.Format_GB)
        Me.Controls.Add(Me.Source_GB)
        Me.AcceptButton = Me.OK_Btn
        Me.CancelButton = Me.Cancel_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddMultiObsSetForm"
        Me.ShowInTaskbar = False
        Me.Text = "Add multiple observation sets"
        Me.Split_GB.ResumeLayout(False)
        Me.Split_GB.PerformLayout()
        Me.Skip_GB.ResumeLayout(False)
        Me.Skip_GB.PerformLayout()
        Me.Format_GB.ResumeLayout(False)
        Me.Format_GB.PerformLayout()
        Me.Source_GB.ResumeLayout(False)
        Me.Source_GB.PerformLayout()
        CType(Me.SkipFirst_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChangeValueColumn_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Source_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Clipboard_RB As System.Windows.Forms.RadioButton
    Friend WithEvents File_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Format_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Format_Lbl As System.Windows.Forms.Label
    Friend WithEvents Format_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Delimiter_Lbl As System.Windows.Forms.Label
    Friend WithEvents Delimiter_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Skip_GB As System.Windows.Forms.GroupBox
    Friend WithEvents SkipFirst_CB As System.Windows.Forms.CheckBox
    Friend WithEvents SkipFirst_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents SkipStartingWith_CB As System.Windows.Forms.CheckBox
    Friend WithEvents SkipStartingWith_TB As System.Windows.Forms.TextBox
    Friend WithEvents Split_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Gap_RB As System.Windows.Forms.RadioButton
    Friend WithEvents GapSize_TB As System.Windows.Forms.TextBox
    Friend WithEvents ChangeValue_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ChangeValueColumn_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents HelioCorrected_CB As System.Windows.Forms.CheckBox
    Friend WithEvents LinuxFile_CB As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
End Class
