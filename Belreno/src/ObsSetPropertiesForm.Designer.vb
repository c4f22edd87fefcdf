<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObsSetPropertiesForm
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
        Me.Props_TC = New System.Windows.Forms.TabControl()
        Me.General_TP = New System.Windows.Forms.TabPage()
        Me.StarName_Lbl = New System.Windows.Forms.Label()
        Me.StarName_TB = New System.Windows.Forms.TextBox()
        Me.Description_Lbl = New System.Windows.Forms.Label()
        Me.Description_TB = New System.Windows.Forms.TextBox()
        Me.Observer_Lbl = New System.Windows.Forms.Label()
        Me.Observer_TB = New System.Windows.Forms.TextBox()
        Me.Info_Lbl = New System.Windows.Forms.Label()
        Me.Display_TP = New System.Windows.Forms.TabPage()
        Me.MarkerColor_Lbl = New System.Windows.Forms.Label()
        Me.MarkerColor_Btn = New System.Windows.Forms.Button()
        Me.MarkerSize_Lbl = New System.Windows.Forms.Label()
        Me.MarkerSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.MagErrorColor_Lbl = New System.Windows.Forms.Label()
        Me.MagErrorColor_Btn = New System.Windows.Forms.Button()
        Me.MagErrorVisible_CB = New System.Windows.Forms.CheckBox()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Props_TC.SuspendLayout()
        Me.General_TP.SuspendLayout()
        Me.Display_TP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Props_TC
        '
        Me.Props_TC.Controls.Add(Me.General_TP)
        Me.Props_TC.Controls.Add(Me.Display_TP)
        Me.Props_TC.Location = New System.Drawing.Point(6, 6)
        Me.Props_TC.Name = "Props_TC"
        Me.Props_TC.Size = New System.Drawing.Size(312, 216)
        Me.Props_TC.TabIndex = 0
        '
        'General_TP
        '
        Me.General_TP.Controls.Add(Me.StarName_Lbl)
        Me.General_TP.Controls.Add(Me.StarName_TB)
        Me.General_TP.Controls.Add(Me.Description_Lbl)
        Me.General_TP.Controls.Add(Me.Description_TB)
        Me.General_TP.Controls.Add(Me.Observer_Lbl)
        Me.General_TP.Controls.Add(Me.Observer_TB)
        Me.General_TP.Controls.Add(Me.Info_Lbl)
        Me.General_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.General_TP.UseVisualStyleBackColor = True
        Me.General_TP.Location = New System.Drawing.Point(4, 22)
        Me.General_TP.Name = "General_TP"
        Me.General_TP.Size = New System.Drawing.Size(304, 190)
        Me.General_TP.Text = "General"
        '
        'StarName_Lbl
        '
        Me.StarName_Lbl.AutoSize = True
        Me.StarName_Lbl.Location = New System.Drawing.Point(8, 12)
        Me.StarName_Lbl.Name = "StarName_Lbl"
        Me.StarName_Lbl.Size = New System.Drawing.Size(56, 13)
        Me.StarName_Lbl.Text = "Star name:"
        '
        'StarName_TB
        '
        Me.StarName_TB.Location = New System.Drawing.Point(100, 9)
        Me.StarName_TB.Name = "StarName_TB"
        Me.StarName_TB.Size = New System.Drawing.Size(192, 20)
        Me.StarName_TB.TabIndex = 1
        '
        'Description_Lbl
        '
        Me.Description_Lbl.AutoSize = True
        Me.Description_Lbl.Location = New System.Drawing.Point(8, 38)
        Me.Description_Lbl.Name = "Description_Lbl"
        Me.Description_Lbl.Size = New System.Drawing.Size(63, 13)
        Me.Description_Lbl.Text = "Description:"
        '
        'Description_TB
        '
        Me.Description_TB.Location = New System.Drawing.Point(100, 35)
        Me.Description_TB.Name = "Description_TB"
        Me.Description_TB.Size = New System.Drawing.Size(192, 20)
        Me.Description_TB.TabIndex = 2
        '
        'Observer_Lbl
        '
        Me.Observer_Lbl.AutoSize = True
        Me.Observer_Lbl.Location = New System.Drawing.Point(8, 64)
        Me.Observer_Lbl.Name = "Observer_Lbl"
        Me.Observer_Lbl.Size = New System.Drawing.Size(53, 13)
        Me.Observer_Lbl.Text = "Observer:"
        '
        'Observer_TB
        '
        Me.Observer_TB.Location = New System.Drawing.Point(100, 61)
        Me.Observer_TB.Name = "Observer_TB"
        Me.Observer_TB.Size = New System.Drawing.Size(192, 20)
        Me.Observer_TB.TabIndex = 3
        '
        'Info_Lbl
        '
        Me.Info_Lbl.Location = New System.Drawing.Point(8, 92)
        Me.Info_Lbl.Name = "Info_Lbl"
        Me.Info_Lbl.Size = New System.Drawing.Size(284, 90)
        '
        'Display_TP
        '
        Me.Display_TP.Controls.Add(Me.MarkerColor_Lbl)
        Me.Display_TP.Controls.Add(Me.MarkerColor_Btn)
        Me.Display_TP.Controls.Add(Me.MarkerSize_Lbl)
        Me.Display_TP.Controls.Add(Me.MarkerSize_UD)
        Me.Display_TP.Controls.Add(Me.MagErrorColor_Lbl)
        Me.Display_TP.Controls.Add(Me.MagErrorColor_Btn)
        Me.Display_TP.Controls.Add(Me.MagErrorVisible_CB)
        Me.Display_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.Display_TP.UseVisualStyleBackColor = True
        Me.Display_TP.Location = New System.Drawing.Point(4, 22)
        Me.Display_TP.Name = "Display_TP"
        Me.Display_TP.Size = New System.Drawing.Size(304, 190)
        Me.Display_TP.Text = "Display"
        '
        'MarkerColor_Lbl
        '
        Me.MarkerColor_Lbl.AutoSize = True
        Me.MarkerColor_Lbl.Location = New System.Drawing.Point(8, 14)
        Me.MarkerColor_Lbl.Name = "MarkerColor_Lbl"
        Me.MarkerColor_Lbl.Size = New System.Drawing.Size(70, 13)
        Me.MarkerColor_Lbl.Text = "Marker colour:"
        '
        'MarkerColor_Btn
        '
        Me.MarkerColor_Btn.Location = New System.Drawing.Point(150, 9)
        Me.MarkerColor_Btn.Name = "MarkerColor_Btn"
        Me.MarkerColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.MarkerColor_Btn.TabIndex = 4
        Me.MarkerColor_Btn.UseVisualStyleBackColor = True
        '
        'MarkerSize_Lbl
        '
        Me.MarkerSize_Lbl.AutoSize = True
        Me.MarkerSize_Lbl.Location = New System.Drawing.Point(8, 44)
        Me.MarkerSize_Lbl.Name = "MarkerSize_Lbl"
        Me.MarkerSize_Lbl.Size = New System.Drawing.Size(62, 13)
        Me.MarkerSize_Lbl.Text = "Marker size:"
        '
        'MarkerSize_UD
        '
        Me.MarkerSize_UD.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.MarkerSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarkerSize_UD.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MarkerSize_UD.Location = New System.Drawing.Point(150, 42)
        Me.MarkerSize_UD.Name = "MarkerSize_UD"
        Me.MarkerSize_UD.Size = New System.Drawing.Size(50, 20)
        Me.MarkerSize_UD.TabIndex = 5
        '
        'MagErrorColor_Lbl
        '
        Me.MagErrorColor_Lbl.AutoSize = True
        Me.MagErrorColor_Lbl.Location = New System.Drawing.Point(8, 76)
        Me.MagErrorColor_Lbl.Name = "MagErrorColor_Lbl"
        Me.MagErrorColor_Lbl.Size = New System.Drawing.Size(97, 13)
        Me.MagErrorColor_Lbl.Text = "Error bar colour:"
        '
        'MagErrorColor_Btn
        '
        Me.MagErrorColor_Btn.Location = New System.Drawing.Point(150, 71)
        Me.MagErrorColor_Btn.Name = "MagErrorColor_Btn"
        Me.MagErrorColor_Btn.Size = New System.Drawing.Size(60, 23)
        Me.MagErrorColor_Btn.TabIndex = 6
        Me.MagErrorColor_Btn.UseVisualStyleBackColor = True
        '
        'MagErrorVisible_CB
        '
        Me.MagErrorVisible_CB.AutoSize = True
        Me.MagErrorVisible_CB.UseVisualStyleBackColor = True
        Me.MagErrorVisible_CB.Location = New System.Drawing.Point(8, 104)
        Me.MagErrorVisible_CB.Name = "MagErrorVisible_CB"
        Me.MagErrorVisible_CB.Size = New System.Drawing.Size(105, 17)
        Me.MagErrorVisible_CB.TabIndex = 7
        Me.MagErrorVisible_CB.Text = "Show error bars"
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(156, 230)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 8
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(237, 230)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 9
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'ObsSetPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 262)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.Props_TC)
        Me.CancelButton = Me.Close_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObsSetPropertiesForm"
        Me.ShowInTaskbar = False
        Me.Text = "Observation set properties"
        Me.Display_TP.ResumeLayout(False)
        Me.Display_TP.PerformLayout()
        Me.General_TP.ResumeLayout(False)
        Me.General_TP.PerformLayout()
        Me.Props_TC.ResumeLayout(False)
        CType(Me.MarkerSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Props_TC As System.Windows.Forms.TabControl
    Friend WithEvents General_TP As System.Windows.Forms.TabPage
    Friend WithEvents StarName_Lbl As System.Windows.Forms.Label
    Friend WithEvents StarName_TB As System.Windows.Forms.TextBox
    Friend WithEvents Description_Lbl As System.Windows.Forms.Label
    Friend WithEvents Description_TB As System.Windows.Forms.TextBox
    Friend WithEvents Observer_Lbl As System.Windows.Forms.Label
    Friend WithEvents Observer_TB As System.Windows.Forms.TextBox
    Friend WithEvents Info_Lbl As System.Windows.Forms.Label
    Friend WithEvents Display_TP As System.Windows.Forms.TabPage
    Friend WithEvents MarkerColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents MarkerColor_Btn As System.Windows.Forms.Button
    Friend WithEvents MarkerSize_Lbl As System.Windows.Forms.Label
    Friend WithEvents MarkerSize_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents MagErrorColor_Lbl As System.Windows.Forms.Label
    Friend WithEvents MagErrorColor_Btn As System.Windows.Forms.Button
    Friend WithEvents MagErrorVisible_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Apply_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
