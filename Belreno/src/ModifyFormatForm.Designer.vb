<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModifyFormatForm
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
        Me.Columns_Lbl = New System.Windows.Forms.Label()
        Me.Columns_UD = New System.Windows.Forms.NumericUpDown()
        Me.Delimiter_Lbl = New System.Windows.Forms.Label()
        Me.Delimiter_CB = New System.Windows.Forms.ComboBox()
        Me.Attributes_GB = New System.Windows.Forms.GroupBox()
        Me.Attributes_Panel = New System.Windows.Forms.Panel()
        Me.File_GB = New System.Windows.Forms.GroupBox()
        Me.SkipRows_CB = New System.Windows.Forms.CheckBox()
        Me.SkipRows_UD = New System.Windows.Forms.NumericUpDown()
        Me.SkipStartingWith_CB = New System.Windows.Forms.CheckBox()
        Me.SkipStartingWith_TB = New System.Windows.Forms.TextBox()
        Me.LinuxFile_CB = New System.Windows.Forms.CheckBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        CType(Me.Columns_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkipRows_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Attributes_GB.SuspendLayout()
        Me.Attributes_Panel.SuspendLayout()
        Me.File_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Columns_Lbl
        '
        Me.Columns_Lbl.AutoSize = True
        Me.Columns_Lbl.Location = New System.Drawing.Point(12, 15)
        Me.Columns_Lbl.Name = "Columns_Lbl"
        Me.Columns_Lbl.Size = New System.Drawing.Size(110, 13)
        Me.Columns_Lbl.Text = "Number of columns:"
        '
        'Columns_UD
        '
        Me.Columns_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Columns_UD.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Columns_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Columns_UD.Location = New System.Drawing.Point(150, 12)
        Me.Columns_UD.Name = "Columns_UD"
        Me.Columns_UD.Size = New System.Drawing.Size(50, 20)
        Me.Columns_UD.TabIndex = 0
        '
        'Delimiter_Lbl
        '
        Me.Delimiter_Lbl.AutoSize = True
        Me.Delimiter_Lbl.Location = New System.Drawing.Point(12, 43)
        Me.Delimiter_Lbl.Name = "Delimiter_Lbl"
        Me.Delimiter_Lbl.Size = New System.Drawing.Size(53, 13)
        Me.Delimiter_Lbl.Text = "Delimiter:"
        '
        'Delimiter_CB
        '
        Me.Delimiter_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Delimiter_CB.FormattingEnabled = True
        Me.Delimiter_CB.Items.AddRange(New Object() {"Comma ,", "Semicolon ;", "Space", "Tabulator"})
        Me.Delimiter_CB.Location = New System.Drawing.Point(150, 40)
        Me.Delimiter_CB.Name = "Delimiter_CB"
        Me.Delimiter_CB.Size = New System.Drawing.Size(120, 21)
        Me.Delimiter_CB.TabIndex = 1
        '
        'Attributes_GB
        '
        Me.Attributes_GB.Controls.Add(Me.Attributes_Panel)
        Me.Attributes_GB.Location = New System.Drawing.Point(12, 70)
        Me.Attributes_GB.Name = "Attributes_GB"
        Me.Attributes_GB.Size = New System.Drawing.Size(300, 170)
        Me.Attributes_GB.Text = "Column contents"
        '
        'Attributes_Panel
        '
        Me.Attributes_Panel.AutoScroll = True
        Me.Attributes_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Attributes_Panel.Name = "Attributes_Panel"
        '
        'File_GB
        '
        Me.File_GB.Controls.Add(Me.SkipRows_CB)
        Me.File_GB.Controls.Add(Me.SkipRows_UD)
        Me.File_GB.Controls.Add(Me.SkipStartingWith_CB)
        Me.File_GB.Controls.Add(Me.SkipStartingWith_TB)
        Me.File_GB.Controls.Add(Me.LinuxFile_CB)
        Me.File_GB.Location = New System.Drawing.Point(12, 246)
        Me.File_GB.Name = "File_GB"
        Me.File_GB.Size = New System.Drawing.Size(300, 100)
        Me.File_GB.Text = "File"
        '
        'SkipRows_CB
        '
        Me.SkipRows_CB.AutoSize = True
        Me.SkipRows_CB.UseVisualStyleBackColor = True
        Me.SkipRows_CB.Location = New System.Drawing.Point(10, 20)
        Me.SkipRows_CB.Name = "SkipRows_CB"
        Me.SkipRows_CB.Size = New System.Drawing.Size(96, 17)
        Me.SkipRows_CB.TabIndex = 2
        Me.SkipRows_CB.Text = "Skip first rows:"
        '
        'SkipRows_UD
        '
        Me.SkipRows_UD.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.SkipRows_UD.Location = New System.Drawing.Point(180, 18)
        Me.SkipRows_UD.Name = "SkipRows_UD"
        Me.SkipRows_UD.Size = New System.Drawing.Size(60, 20)
        Me.SkipRows_UD.TabIndex = 3
        '
        'SkipStartingWith_CB
        '
        Me.SkipStartingWith_CB.AutoSize = True
        Me.SkipStartingWith_CB.UseVisualStyleBackColor = True
        Me.SkipStartingWith_CB.Location = New System.Drawing.Point(10, 46)
        Me.SkipStartingWith_CB.Name = "SkipStartingWith_CB"
        Me.SkipStartingWith_CB.Size = New System.Drawing.Size(140, 17)
        Me.SkipStartingWith_CB.TabIndex = 4
        Me.SkipStartingWith_CB.Text = "Skip rows starting with:"
        '
        'SkipStartingWith_TB
        '
        Me.SkipStartingWith_TB.Location = New System.Drawing.Point(180, 44)
        Me.SkipStartingWith_TB.Name = "SkipStartingWith_TB"
        Me.SkipStartingWith_TB.Size = New System.Drawing.Size(100, 20)
        Me.SkipStartingWith_TB.TabIndex = 5
        '
        'LinuxFile_CB
        '
        Me.LinuxFile_CB.AutoSize = True
        Me.LinuxFile_CB.UseVisualStyleBackColor = True
        Me.LinuxFile_CB.Location = New System.Drawing.Point(10, 72)
        Me.LinuxFile_CB.Name = "LinuxFile_CB"
        Me.LinuxFile_CB.Size = New System.Drawing.Size(130, 17)
        Me.LinuxFile_CB.TabIndex = 6
        Me.LinuxFile_CB.Text = "Linux file (LF line ends)"
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(156, 358)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 7
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(237, 358)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 8
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'ModifyFormatForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 392)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.File_GB)
        Me.Controls.Add(Me.Attributes_GB)
        Me.Controls.Add(Me.Delimiter_CB)
        Me.Controls.Add(Me.Delimiter_Lbl)
        Me.Controls.Add(Me.Columns_UD)
        Me.Controls.Add(Me.Columns_Lbl)
        Me.AcceptButton = Me.OK_Btn
        Me.CancelButton = Me.Cancel_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModifyFormatForm"
        Me.ShowInTaskbar = False
        Me.Text = "Data format"
        Me.File_GB.ResumeLayout(False)
        Me.File_GB.PerformLayout()
        Me.Attributes_Panel.ResumeLayout(False)
        Me.Attributes_Panel.PerformLayout()
        Me.Attributes_GB.ResumeLayout(False)
        Me.Attributes_GB.PerformLayout()
        CType(Me.Columns_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkipRows_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Columns_Lbl As System.Windows.Forms.Label
    Friend WithEvents Columns_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Delimiter_Lbl As System.Windows.Forms.Label
    Friend WithEvents Delimiter_CB As System.Windows.Forms.ComboBox
    Friend WithEvents Attributes_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Attributes_Panel As System.Windows.Forms.Panel
    Friend WithEvents File_GB As System.Windows.Forms.GroupBox
    Friend WithEvents SkipRows_CB As System.Windows.Forms.CheckBox
    Friend WithEvents SkipRows_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents SkipStartingWith_CB As System.Windows.Forms.CheckBox
    Friend WithEvents SkipStartingWith_TB As System.Windows.Forms.TextBox
    Friend WithEvents LinuxFile_CB As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
End Class
