<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JDcalculatorForm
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
        Me.Date_Lbl = New System.Windows.Forms.Label()
        Me.Date_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Time_Lbl = New System.Windows.Forms.Label()
        Me.Time_DTP = New System.Windows.Forms.DateTimePicker()
        Me.JD_Lbl = New System.Windows.Forms.Label()
        Me.JD_TB = New System.Windows.Forms.TextBox()
        Me.ToDate_Btn = New System.Windows.Forms.Button()
        Me.Now_Btn = New System.Windows.Forms.Button()
        Me.Copy_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Date_Lbl
        '
        Me.Date_Lbl.AutoSize = True
        Me.Date_Lbl.Location = New System.Drawing.Point(12, 15)
        Me.Date_Lbl.Name = "Date_Lbl"
        Me.Date_Lbl.Size = New System.Drawing.Size(62, 13)
        Me.Date_Lbl.TabIndex = 0
        Me.Date_Lbl.Text = "Date (UT):"
        '
        'Date_DTP
        '
        Me.Date_DTP.Location = New System.Drawing.Point(90, 11)
        Me.Date_DTP.Name = "Date_DTP"
        Me.Date_DTP.Size = New System.Drawing.Size(120, 20)
        Me.Date_DTP.TabIndex = 1
        '
        'Time_Lbl
        '
        Me.Time_Lbl.AutoSize = True
        Me.Time_Lbl.Location = New System.Drawing.Point(12, 43)
        Me.Time_Lbl.Name = "Time_Lbl"
        Me.Time_Lbl.Size = New System.Drawing.Size(59, 13)
        Me.Time_Lbl.TabIndex = 2
        Me.Time_Lbl.Text = "Time (UT):"
        '
        'Time_DTP
        '
        Me.Time_DTP.Location = New System.Drawing.Point(90, 39)
        Me.Time_DTP.Name = "Time_DTP"
        Me.Time_DTP.Size = New System.Drawing.Size(120, 20)
        Me.Time_DTP.TabIndex = 3
        '
        'JD_Lbl
        '
        Me.JD_Lbl.AutoSize = True
        Me.JD_Lbl.Location = New System.Drawing.Point(12, 75)
        Me.JD_Lbl.Name = "JD_Lbl"
        Me.JD_Lbl.Size = New System.Drawing.Size(62, 13)
        Me.JD_Lbl.TabIndex = 4
        Me.JD_Lbl.Text = "Julian Day:"
        '
        'JD_TB
        '
        Me.JD_TB.Location = New System.Drawing.Point(90, 72)
        Me.JD_TB.Name = "JD_TB"
        Me.JD_TB.Size = New System.Drawing.Size(120, 20)
        Me.JD_TB.TabIndex = 5
        '
        'ToDate_Btn
        '
        Me.ToDate_Btn.Location = New System.Drawing.Point(216, 70)
        Me.ToDate_Btn.Name = "ToDate_Btn"
        Me.ToDate_Btn.Size = New System.Drawing.Size(75, 23)
        Me.ToDate_Btn.TabIndex = 6
        Me.ToDate_Btn.Text = "JD -> Date"
        Me.ToDate_Btn.UseVisualStyleBackColor = True
        '
        'Now_Btn
        '
        Me.Now_Btn.Location = New System.Drawing.Point(216, 11)
        Me.Now_Btn.Name = "Now_Btn"
        Me.Now_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Now_Btn.TabIndex = 7
        Me.Now_Btn.Text = "Now"
        Me.Now_Btn.UseVisualStyleBackColor = True
        '
        'Copy_Btn
        '
        Me.Copy_Btn.Location = New System.Drawing.Point(135, 108)
        Me.Copy_Btn.Name = "Copy_Btn"
        Me.Copy_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Copy_Btn.TabIndex = 8
        Me.Copy_Btn.Text = "Copy JD"
        Me.Copy_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(216, 108)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 9
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'JDcalculatorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(303, 143)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Copy_Btn)
        Me.Controls.Add(Me.Now_Btn)
        Me.Controls.Add(Me.ToDate_Btn)
        Me.Controls.Add(Me.JD_TB)
        Me.Controls.Add(Me.JD_Lbl)
        Me.Controls.Add(Me.Time_DTP)
        Me.Controls.Add(Me.Time_Lbl)
        Me.Controls.Add(Me.Date_DTP)
        Me.Controls.Add(Me.Date_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JDcalculatorForm"
        Me.Text = "JD calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Date_Lbl As Label
    Friend WithEvents Date_DTP As DateTimePicker
    Friend WithEvents Time_Lbl As Label
    Friend WithEvents Time_DTP As DateTimePicker
    Friend WithEvents JD_Lbl As Label
    Friend WithEvents JD_TB As TextBox
    Friend WithEvents ToDate_Btn As Button
    Friend WithEvents Now_Btn As Button
    Friend WithEvents Copy_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
