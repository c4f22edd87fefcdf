<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerWinPeriodInputForm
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
        Me.Period_Lbl = New System.Windows.Forms.Label()
        Me.Period_TB = New System.Windows.Forms.TextBox()
        Me.PeriodUnit_Lbl = New System.Windows.Forms.Label()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Period_Lbl
        '
        Me.Period_Lbl.AutoSize = True
        Me.Period_Lbl.Location = New System.Drawing.Point(10, 15)
        Me.Period_Lbl.Name = "Period_Lbl"
        Me.Period_Lbl.Size = New System.Drawing.Size(40, 13)
        Me.Period_Lbl.Text = "Period:"
        '
        'Period_TB
        '
        Me.Period_TB.Location = New System.Drawing.Point(60, 12)
        Me.Period_TB.Name = "Period_TB"
        Me.Period_TB.Size = New System.Drawing.Size(110, 20)
        Me.Period_TB.TabIndex = 0
        '
        'PeriodUnit_Lbl
        '
        Me.PeriodUnit_Lbl.AutoSize = True
        Me.PeriodUnit_Lbl.Location = New System.Drawing.Point(176, 15)
        Me.PeriodUnit_Lbl.Name = "PeriodUnit_Lbl"
        Me.PeriodUnit_Lbl.Size = New System.Drawing.Size(13, 13)
        Me.PeriodUnit_Lbl.Text = "d"
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(10, 44)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 1
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(121, 44)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 2
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'PerWinPeriodInputForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(206, 76)
        Me.Controls.Add(Me.Period_Lbl)
        Me.Controls.Add(Me.Period_TB)
        Me.Controls.Add(Me.PeriodUnit_Lbl)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PerWinPeriodInputForm"
        Me.Text = "Frequency cursor period"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Period_Lbl As System.Windows.Forms.Label
    Friend WithEvents Period_TB As System.Windows.Forms.TextBox
    Friend WithEvents PeriodUnit_Lbl As System.Windows.Forms.Label
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
End Class
