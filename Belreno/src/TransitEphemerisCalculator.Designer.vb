<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransitEphemerisCalculator
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TransitEphemerisCalculator))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Epoch_TB = New System.Windows.Forms.TextBox()
    Me.StartDate_DTP = New System.Windows.Forms.DateTimePicker()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.E_TB = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.EndDate_DTP = New System.Windows.Forms.DateTimePicker()
    Me.DGV = New System.Windows.Forms.DataGridView()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Calc_Btn = New System.Windows.Forms.Button()
    Me.Export_Btn = New System.Windows.Forms.Button()
    Me.Close_Btn = New System.Windows.Forms.Button()
    Me.StartTime_DTP = New System.Windows.Forms.DateTimePicker()
    Me.EndTime_DTP = New System.Windows.Forms.DateTimePicker()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.E2_TB = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.EraseUsedStarNames_Btn = New System.Windows.Forms.Button()
    Me.UsedStarNames_CB = New System.Windows.Forms.ComboBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.StarName_TB = New System.Windows.Forms.TextBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(13, 115)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(63, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Epoch of T₀"
    '
    'Epoch_TB
    '
    Me.Epoch_TB.Location = New System.Drawing.Point(76, 112)
    Me.Epoch_TB.Name = "Epoch_TB"
    Me.Epoch_TB.Size = New System.Drawing.Size(125, 20)
    Me.Epoch_TB.TabIndex = 1
    '
    'StartDate_DTP
    '
    Me.StartDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.StartDate_DTP.Location = New System.Drawing.Point(113, 173)
    Me.StartDate_DTP.Name = "StartDate_DTP"
    Me.StartDate_DTP.Size = New System.Drawing.Size(93, 20)
    Me.StartDate_DTP.TabIndex = 2
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(207, 115)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(37, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Period"
    '
    'E_TB
    '
    Me.E_TB.Location = New System.Drawing.Point(247, 112)
    Me.E_TB.Name = "E_TB"
    Me.E_TB.Size = New System.Drawing.Size(100, 20)
    Me.E_TB.TabIndex = 4
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(350, 115)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(19, 13)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "(d)"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(12, 179)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(99, 13)
    Me.Label4.TabIndex = 6
    Me.Label4.Text = "Calculation Start (TT)"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(12, 204)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(96, 13)
    Me.Label5.TabIndex = 7
    Me.Label5.Text = "Calculation End (TT)"
    '
    'EndDate_DTP
    '
    Me.EndDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.EndDate_DTP.Location = New System.Drawing.Point(113, 198)
    Me.EndDate_DTP.Name = "EndDate_DTP"
    Me.EndDate_DTP.Size = New System.Drawing.Size(93, 20)
    Me.EndDate_DTP.TabIndex = 8
    '
    'DGV
    '
    Me.DGV.BackgroundColor = System.Drawing.SystemColors.Control
    Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DGV.Location = New System.Drawing.Point(12, 246)
    Me.DGV.Name = "DGV"
    Me.DGV.RowHeadersWidth = 62
    Me.DGV.Size = New System.Drawing.Size(354, 242)
    Me.DGV.TabIndex = 9
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(117, 230)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(133, 13)
    Me.Label6.TabIndex = 10
    Me.Label6.Text = "Minimum Distance Transits"
    '
    'Calc_Btn
    '
    Me.Calc_Btn.Location = New System.Drawing.Point(12, 497)
    Me.Calc_Btn.Name = "Calc_Btn"
    Me.Calc_Btn.Size = New System.Drawing.Size(89, 23)
    Me.Calc_Btn.TabIndex = 11
    Me.Calc_Btn.Text = "Calculate"
    Me.Calc_Btn.UseVisualStyleBackColor = True
    '
    'Export_Btn
    '
    Me.Export_Btn.Location = New System.Drawing.Point(143, 497)
    Me.Export_Btn.Name = "Export_Btn"
    Me.Export_Btn.Size = New System.Drawing.Size(89, 23)
    Me.Export_Btn.TabIndex = 12
    Me.Export_Btn.Text = "Export"
    Me.Export_Btn.UseVisualStyleBackColor = True
    '
    'Close_Btn
    '
    Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close_Btn.Location = New System.Drawing.Point(277, 497)
    Me.Close_Btn.Name = "Close_Btn"
    Me.Close_Btn.Size = New System.Drawing.Size(89, 23)
    Me.Close_Btn.TabIndex = 13
    Me.Close_Btn.Text = "Close"
    Me.Close_Btn.UseVisualStyleBackColor = True
    '
    'StartTime_DTP
    '
    Me.StartTime_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Time
    Me.StartTime_DTP.Location = New System.Drawing.Point(213, 173)
    Me.StartTime_DTP.Name = "StartTime_DTP"
    Me.StartTime_DTP.Size = New System.Drawing.Size(87, 20)
    Me.StartTime_DTP.TabIndex = 14
    '
    'EndTime_DTP
    '
    Me.EndTime_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Time
    Me.EndTime_DTP.Location = New System.Drawing.Point(213, 197)
    Me.EndTime_DTP.Name = "EndTime_DTP"
    Me.EndTime_DTP.Size = New System.Drawing.Size(87, 20)
    Me.EndTime_DTP.TabIndex = 15
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(350, 141)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(19, 13)
    Me.Label7.TabIndex = 18
    Me.Label7.Text = "(d)"
    '
    'E2_TB
    '
    Me.E2_TB.Location = New System.Drawing.Point(247, 138)
    Me.E2_TB.Name = "E2_TB"
    Me.E2_TB.Size = New System.Drawing.Size(100, 20)
    Me.E2_TB.TabIndex = 17
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(196, 141)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(49, 13)
    Me.Label8.TabIndex = 16
    Me.Label8.Text = "Quadratic"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.Label9)
    Me.GroupBox1.Controls.Add(Me.EraseUsedStarNames_Btn)
    Me.GroupBox1.Controls.Add(Me.UsedStarNames_CB)
    Me.GroupBox1.Controls.Add(Me.Label10)
    Me.GroupBox1.Controls.Add(Me.StarName_TB)
    Me.GroupBox1.Controls.Add(Me.Label11)
    Me.GroupBox1.Location = New System.Drawing.Point(9, 5)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(361, 95)
    Me.GroupBox1.TabIndex = 19
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = " Star Name "
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(152, 48)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(35, 13)
    Me.Label9.TabIndex = 9
    Me.Label9.Text = "your"
    '
    'EraseUsedStarNames_Btn
    '
    Me.EraseUsedStarNames_Btn.Location = New System.Drawing.Point(269, 21)
    Me.EraseUsedStarNames_Btn.Name = "EraseUsedStarNames_Btn"
    Me.EraseUsedStarNames_Btn.Size = New System.Drawing.Size(82, 23)
    Me.EraseUsedStarNames_Btn.TabIndex = 7
    Me.EraseUsedStarNames_Btn.Text = "Erase"
    Me.EraseUsedStarNames_Btn.UseVisualStyleBackColor = True
    '
    'UsedStarNames_CB
    '
    Me.UsedStarNames_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.UsedStarNames_CB.FormattingEnabled = True
    Me.UsedStarNames_CB.Location = New System.Drawing.Point(104, 23)
    Me.UsedStarNames_CB.Name = "UsedStarNames_CB"
    Me.UsedStarNames_CB.Size = New System.Drawing.Size(152, 21)
    Me.UsedStarNames_CB.TabIndex = 8
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(6, 26)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(69, 13)
    Me.Label10.TabIndex = 7
    Me.Label10.Text = "last entries"
    '
    'StarName_TB
    '
    Me.StarName_TB.Location = New System.Drawing.Point(104, 65)
    Me.StarName_TB.Name = "StarName_TB"
    Me.StarName_TB.Size = New System.Drawing.Size(150, 20)
    Me.StarName_TB.TabIndex = 1
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(6, 68)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(70, 13)
    Me.Label11.TabIndex = 0
    Me.Label11.Text = "Enter name"
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Font = New System.Drawing.Font("Calibri", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label12.Location = New System.Drawing.Point(16, 127)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(54, 12)
    Me.Label12.TabIndex = 20
    Me.Label12.Text = "million days"
    '
    'TransitEphemerisCalculator
    '
    Me.AcceptButton = Me.Calc_Btn
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Close_Btn
    Me.ClientSize = New System.Drawing.Size(378, 527)
    Me.Controls.Add(Me.Label12)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.E2_TB)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.EndTime_DTP)
    Me.Controls.Add(Me.StartTime_DTP)
    Me.Controls.Add(Me.Close_Btn)
    Me.Controls.Add(Me.Export_Btn)
    Me.Controls.Add(Me.Calc_Btn)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.DGV)
    Me.Controls.Add(Me.EndDate_DTP)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.E_TB)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.StartDate_DTP)
    Me.Controls.Add(Me.Epoch_TB)
    Me.Controls.Add(Me.Label1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "TransitEphemerisCalculator"
    Me.Text = "Minimal Distance Transit Calculator"
    CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Epoch_TB As TextBox
    Friend WithEvents StartDate_DTP As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents E_TB As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents EndDate_DTP As DateTimePicker
    Friend WithEvents DGV As DataGridView
    Friend WithEvents Label6 As Label
    Friend WithEvents Calc_Btn As Button
    Friend WithEvents Export_Btn As Button
    Friend WithEvents Close_Btn As Button
    Friend WithEvents StartTime_DTP As DateTimePicker
    Friend WithEvents EndTime_DTP As DateTimePicker
    Friend WithEvents Label7 As Label
    Friend WithEvents E2_TB As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents EraseUsedStarNames_Btn As Button
    Friend WithEvents UsedStarNames_CB As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents StarName_TB As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
End Class
