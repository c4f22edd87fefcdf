<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerWinPropertiesForm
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
        Me.Texts_GB = New System.Windows.Forms.GroupBox()
        Me.Title_Lbl = New System.Windows.Forms.Label()
        Me.Title_TB = New System.Windows.Forms.TextBox()
        Me.XAxisTitle_Lbl = New System.Windows.Forms.Label()
        Me.XAxisTitle_TB = New System.Windows.Forms.TextBox()
        Me.YAxisTitle_Lbl = New System.Windows.Forms.Label()
        Me.YAxisTitle_TB = New System.Windows.Forms.TextBox()
        Me.Lines_GB = New System.Windows.Forms.GroupBox()
        Me.PeriodLineColor_Lbl = New System.Windows.Forms.Label()
        Me.PeriodLineColor_Btn = New System.Windows.Forms.Button()
        Me.PeriodLineSize_NUD = New System.Windows.Forms.NumericUpDown()
        Me.PeaksColor_Lbl = New System.Windows.Forms.Label()
        Me.PeaksColor_Btn = New System.Windows.Forms.Button()
        Me.FreqCursorColor_Lbl = New System.Windows.Forms.Label()
        Me.FreqCursorColor_Btn = New System.Windows.Forms.Button()
        Me.GridColor_Lbl = New System.Windows.Forms.Label()
        Me.GridColor_Btn = New System.Windows.Forms.Button()
        Me.Toolbar_CB = New System.Windows.Forms.CheckBox()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Texts_GB.SuspendLayout()
        Me.Lines_GB.SuspendLayout()
        CType(Me.PeriodLineSize_NUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Texts_GB
        '
        Me.Texts_GB.Controls.Add(Me.Title_Lbl)
        Me.Texts_GB.Controls.Add(Me.Title_TB)
        Me.Texts_GB.Controls.Add(Me.XAxisTitle_Lbl)
        Me.Texts_GB.Controls.Add(Me.XAxisTitle_TB)
        Me.Texts_GB.Controls.Add(Me.YAxisTitle_Lbl)
        Me.Texts_GB.Controls.Add(Me.YAxisTitle_TB)
        Me.Texts_GB.Location = New System.Drawing.Point(8, 8)
        Me.Texts_GB.Name = "Texts_GB"
        Me.Texts_GB.Size = New System.Drawing.Size(300, 102)
        Me.Texts_GB.TabIndex = 0
        Me.Texts_GB.TabStop = False
        Me.Texts_GB.Text = "Titles"
        '
        'Title_Lbl
        '
        Me.Title_Lbl.AutoSize = True
        Me.Title_Lbl.Location = New System.Drawing.Point(8, 22)
        Me.Title_Lbl.Name = "Title_Lbl"
        Me.Title_Lbl.Size = New System.Drawing.Size(30, 13)
        Me.Title_Lbl.Text = "Title:"
        '
        'Title_TB
        '
        Me.Title_TB.Location = New System.Drawing.Point(80, 19)
        Me.Title_TB.Name = "Title_TB"
        Me.Title_TB.Size = New System.Drawing.Size(210, 20)
        Me.Title_TB.TabIndex = 1
        '
        'XAxisTitle_Lbl
        '
        Me.XAxisTitle_Lbl.AutoSize = True
        Me.XAxisTitle_Lbl.Location = New System.Drawing.Point(8, 48)
        Me.XAxisTitle_Lbl.Name = "XAxisTitle_Lbl"
        Me.XAxisTitle_Lbl.Size = New System.Drawing.Size(39, 13)
        Me.XAxisTitle_Lbl.Text = "X axis:"
        '
        'XAxisTitle_TB
        '
        Me.XAxisTitle_TB.Location = New System.Drawing.Point(80, 45)
        Me.XAxisTitle_TB.Name = "XAxisTitle_TB"
        Me.XAxisTitle_TB.Size = New System.Drawing.Size(210, 20)
        Me.XAxisTitle_TB.TabIndex = 2
        '
        'YAxisTitle_Lbl
        '
        Me.YAxisTitle_Lbl.AutoSize = True
        Me.YAxisTitle_Lbl.Location = New System.Drawing.Point(8, 74)
        Me.YAxisTitle_Lbl.Name = "YAxisTitle_Lbl"
        Me.YAxisTitle_Lbl.Size = New System.Drawing.Size(39, 13)
        Me.YAxisTitle_Lbl.Text = "Y axis:"
        '
        'YAxisTitle_TB
        '
        Me.YAxisTitle_TB.Location = New System.Drawing.Point(80, 71)
        Me.YAxisTitle_TB.Name = "YAxisTitle_TB"
        Me.YAxisTitle_TB.Size = New System.Drawing.Size(210, 20)
        Me.YAxisTitle_TB.TabIndex = 3
        '
        'Lines_GB
        '
        Me.Lines_GB.Controls.Add(Me.PeriodLineColor_Lbl)
        Me.Lines_GB.Controls.Add(Me.PeriodLineColor_Btn)
        Me.Lines_GB.Controls.Add(Me.PeriodLineSize_NUD)
        Me.Lines_GB.Controls.Add(Me.PeaksColor_Lbl)
        Me.Lines_GB.Controls.Add(Me.PeaksColor_Btn)
        Me.Lines_GB.Controls.Add(Me.FreqCursorColor_Lbl)
        Me.Lines_GB.Controls.Add(Me.FreqCursorColor_Btn)
        Me.Lines_GB.Controls.Add(Me.GridColor_Lbl)
        Me.Lines_GB.Controls.Add(Me.GridColor_Btn)
        Me.Lines_GB.Location = New System.Drawing.Point(8, 116)
        Me.Lines_GB.Name = "Lines_GB"
        Me.Lines_GB.Size = New System.Drawing.Size(300, 128)
        Me.Lines_GB.TabIndex = 4
        Me.Lines_GB.TabStop = False
        Me.Lines_GB.Text = "Colours"
        '
        'PeriodLineColor_Lbl
        '
        Me.PeriodLineColor_Lbl.AutoSize = True
        Me.PeriodLineColor_Lbl.Location = New System.Drawing.Point(8, 24)
        Me.PeriodLineColor_Lbl.Name = "PeriodLineColor_Lbl"
        Me.PeriodLineColor_Lbl.Size = New System.Drawing.Size(70, 13)
        Me.PeriodLineColor_Lbl.Text = "Periodogram:"
        '
        'PeriodLineColor_Btn
        '
        Me.PeriodLineColor_Btn.Location = New System.Drawing.Point(120, 19)
        Me.PeriodLineColor_Btn.Name = "PeriodLineColor_Btn"
        Me.PeriodLineColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.PeriodLineColor_Btn.TabIndex = 5
        Me.PeriodLineColor_Btn.UseVisualStyleBackColor = False
        '
        'PeriodLineSize_NUD
        '
        Me.PeriodLineSize_NUD.Location = New System.Drawing.Point(190, 21)
        Me.PeriodLineSize_NUD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PeriodLineSize_NUD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PeriodLineSize_NUD.Name = "PeriodLineSize_NUD"
        Me.PeriodLineSize_NUD.Size = New System.Drawing.Size(45, 20)
        Me.PeriodLineSize_NUD.TabIndex = 6
        Me.PeriodLineSize_NUD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PeaksColor_Lbl
        '
        Me.PeaksColor_Lbl.AutoSize = True
        Me.PeaksColor_Lbl.Location = New System.Drawing.Point(8, 52)
        Me.PeaksColor_Lbl.Name = "PeaksColor_Lbl"
        Me.PeaksColor_Lbl.Size = New System.Drawing.Size(90, 13)
        Me.PeaksColor_Lbl.Text = "Prominent peaks:"
        '
        'PeaksColor_Btn
        '
        Me.PeaksColor_Btn.Location = New System.Drawing.Point(120, 47)
        Me.PeaksColor_Btn.Name = "PeaksColor_Btn"
        Me.PeaksColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.PeaksColor_Btn.TabIndex = 7
        Me.PeaksColor_Btn.UseVisualStyleBackColor = False
        '
        'FreqCursorColor_Lbl
        '
        Me.FreqCursorColor_Lbl.AutoSize = True
        Me.FreqCursorColor_Lbl.Location = New System.Drawing.Point(8, 80)
        Me.FreqCursorColor_Lbl.Name = "FreqCursorColor_Lbl"
        Me.FreqCursorColor_Lbl.Size = New System.Drawing.Size(94, 13)
        Me.FreqCursorColor_Lbl.Text = "Frequency cursor:"
        '
        'FreqCursorColor_Btn
        '
        Me.FreqCursorColor_Btn.Location = New System.Drawing.Point(120, 75)
        Me.FreqCursorColor_Btn.Name = "FreqCursorColor_Btn"
        Me.FreqCursorColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.FreqCursorColor_Btn.TabIndex = 8
        Me.FreqCursorColor_Btn.UseVisualStyleBackColor = False
        '
        'GridColor_Lbl
        '
        Me.GridColor_Lbl.AutoSize = True
        Me.GridColor_Lbl.Location = New System.Drawing.Point(8, 106)
        Me.GridColor_Lbl.Name = "GridColor_Lbl"
        Me.GridColor_Lbl.Size = New System.Drawing.Size(29, 13)
        Me.GridColor_Lbl.Text = "Grid:"
        '
        'GridColor_Btn
        '
        Me.GridColor_Btn.Location = New System.Drawing.Point(120, 101)
        Me.GridColor_Btn.Name = "GridColor_Btn"
        Me.GridColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.GridColor_Btn.TabIndex = 9
        Me.GridColor_Btn.UseVisualStyleBackColor = False
        '
        'Toolbar_CB
        '
        Me.Toolbar_CB.AutoSize = True
        Me.Toolbar_CB.Location = New System.Drawing.Point(10, 252)
        Me.Toolbar_CB.Name = "Toolbar_CB"
        Me.Toolbar_CB.Size = New System.Drawing.Size(62, 17)
        Me.Toolbar_CB.TabIndex = 10
        Me.Toolbar_CB.Text = "Toolbar"
        Me.Toolbar_CB.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(8, 278)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 11
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(233, 278)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 12
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'PerWinPropertiesForm
        '
        Me.AcceptButton = Me.Apply_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(316, 310)
        Me.Controls.Add(Me.Texts_GB)
        Me.Controls.Add(Me.Lines_GB)
        Me.Controls.Add(Me.Toolbar_CB)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.Close_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PerWinPropertiesForm"
        Me.Text = "Period window properties"
        Me.Texts_GB.ResumeLayout(False)
        Me.Texts_GB.PerformLayout()
        Me.Lines_GB.ResumeLayout(False)
        Me.Lines_GB.PerformLayout()
        CType(Me.PeriodLineSize_NUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Texts_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Title_Lbl As System.Windows.Forms.Label
    Friend WithEvents Title_TB As System.Windows.Forms.TextBox
    Friend WithEvents XAxisTitle_Lbl As System.Windows.Forms.Label
    Friend WithEvents XAxisTitle_TB As System.Windows.Forms.TextBox
    Friend WithEvents YAxisTitle_Lbl As System.Windows.Forms.Label
    Friend WithEvents YAxisTitle_TB As System.Windows.Forms.TextBox
    Friend WithEvents Lines_GB As System.Windows.Forms.GroupBox
    Friend WithEvents PeriodLineColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents PeriodLineColor_Btn As System.Windows.Forms.Button
    Friend WithEvents PeriodLineSize_NUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents PeaksColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents PeaksColor_Btn As System.Windows.Forms.Button
    Friend WithEvents FreqCursorColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents FreqCursorColor_Btn As System.Windows.Forms.Button
    Friend WithEvents GridColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents GridColor_Btn As System.Windows.Forms.Button
    Friend WithEvents Toolbar_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Apply_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
