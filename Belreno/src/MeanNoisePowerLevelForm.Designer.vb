<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MeanNoisePowerLevelForm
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
        Me.HalfWidth_Lbl = New System.Windows.Forms.Label()
        Me.HalfWidth_TB = New System.Windows.Forms.TextBox()
        Me.HalfWidthUnit_Lbl = New System.Windows.Forms.Label()
        Me.PeakFreq_Lbl = New System.Windows.Forms.Label()
        Me.PeakFreq_TB = New System.Windows.Forms.TextBox()
        Me.PeakPower_Lbl = New System.Windows.Forms.Label()
        Me.PeakPower_TB = New System.Windows.Forms.TextBox()
        Me.MeanPower_Lbl = New System.Windows.Forms.Label()
        Me.MeanPower_TB = New System.Windows.Forms.TextBox()
        Me.SN_Lbl = New System.Windows.Forms.Label()
        Me.SN_TB = New System.Windows.Forms.TextBox()
        Me.Calculate_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'HalfWidth_Lbl
        '
        Me.HalfWidth_Lbl.Location = New System.Drawing.Point(10, 15)
        Me.HalfWidth_Lbl.Name = "HalfWidth_Lbl"
        Me.HalfWidth_Lbl.Size = New System.Drawing.Size(120, 13)
        Me.HalfWidth_Lbl.Text = "Half width around peak:"
        '
        'HalfWidth_TB
        '
        Me.HalfWidth_TB.Location = New System.Drawing.Point(140, 12)
        Me.HalfWidth_TB.Name = "HalfWidth_TB"
        Me.HalfWidth_TB.Size = New System.Drawing.Size(70, 20)
        Me.HalfWidth_TB.TabIndex = 0
        Me.HalfWidth_TB.Text = "1"
        '
        'HalfWidthUnit_Lbl
        '
        Me.HalfWidthUnit_Lbl.Location = New System.Drawing.Point(214, 15)
        Me.HalfWidthUnit_Lbl.Name = "HalfWidthUnit_Lbl"
        Me.HalfWidthUnit_Lbl.Size = New System.Drawing.Size(40, 13)
        Me.HalfWidthUnit_Lbl.Text = "1/d"
        '
        'PeakFreq_Lbl
        '
        Me.PeakFreq_Lbl.Location = New System.Drawing.Point(10, 41)
        Me.PeakFreq_Lbl.Name = "PeakFreq_Lbl"
        Me.PeakFreq_Lbl.Size = New System.Drawing.Size(120, 13)
        Me.PeakFreq_Lbl.Text = "Peak frequency:"
        '
        'PeakFreq_TB
        '
        Me.PeakFreq_TB.ReadOnly = True
        Me.PeakFreq_TB.Location = New System.Drawing.Point(140, 38)
        Me.PeakFreq_TB.Name = "PeakFreq_TB"
        Me.PeakFreq_TB.Size = New System.Drawing.Size(110, 20)
        Me.PeakFreq_TB.TabIndex = 1
        '
        'PeakPower_Lbl
        '
        Me.PeakPower_Lbl.Location = New System.Drawing.Point(10, 67)
        Me.PeakPower_Lbl.Name = "PeakPower_Lbl"
        Me.PeakPower_Lbl.Size = New System.Drawing.Size(120, 13)
        Me.PeakPower_Lbl.Text = "Peak power:"
        '
        'PeakPower_TB
        '
        Me.PeakPower_TB.ReadOnly = True
        Me.PeakPower_TB.Location = New System.Drawing.Point(140, 64)
        Me.PeakPower_TB.Name = "PeakPower_TB"
        Me.PeakPower_TB.Size = New System.Drawing.Size(110, 20)
        Me.PeakPower_TB.TabIndex = 2
        '
        'MeanPower_Lbl
        '
        Me.MeanPower_Lbl.Location = New System.Drawing.Point(10, 93)
        Me.MeanPower_Lbl.Name = "MeanPower_Lbl"
        Me.MeanPower_Lbl.Size = New System.Drawing.Size(120, 13)
        Me.MeanPower_Lbl.Text = "Mean noise power:"
        '
        'MeanPower_TB
        '
        Me.MeanPower_TB.ReadOnly = True
        Me.MeanPower_TB.Location = New System.Drawing.Point(140, 90)
        Me.MeanPower_TB.Name = "MeanPower_TB"
        Me.MeanPower_TB.Size = New System.Drawing.Size(110, 20)
        Me.MeanPower_TB.TabIndex = 3
        '
        'SN_Lbl
        '
        Me.SN_Lbl.Location = New System.Drawing.Point(10, 119)
        Me.SN_Lbl.Name = "SN_Lbl"
        Me.SN_Lbl.Size = New System.Drawing.Size(120, 13)
        Me.SN_Lbl.Text = "Signal to noise:"
        '
        'SN_TB
        '
        Me.SN_TB.ReadOnly = True
        Me.SN_TB.Location = New System.Drawing.Point(140, 116)
        Me.SN_TB.Name = "SN_TB"
        Me.SN_TB.Size = New System.Drawing.Size(110, 20)
        Me.SN_TB.TabIndex = 4
        '
        'Calculate_Btn
        '
        Me.Calculate_Btn.Location = New System.Drawing.Point(10, 140)
        Me.Calculate_Btn.Name = "Calculate_Btn"
        Me.Calculate_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Calculate_Btn.TabIndex = 5
        Me.Calculate_Btn.Text = "Calculate"
        Me.Calculate_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(175, 140)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 6
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'MeanNoisePowerLevelForm
        '
        Me.AcceptButton = Me.Calculate_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(260, 168)
        Me.Controls.Add(Me.HalfWidth_Lbl)
        Me.Controls.Add(Me.HalfWidth_TB)
        Me.Controls.Add(Me.HalfWidthUnit_Lbl)
        Me.Controls.Add(Me.PeakFreq_Lbl)
        Me.Controls.Add(Me.PeakFreq_TB)
        Me.Controls.Add(Me.PeakPower_Lbl)
        Me.Controls.Add(Me.PeakPower_TB)
        Me.Controls.Add(Me.MeanPower_Lbl)
        Me.Controls.Add(Me.MeanPower_TB)
        Me.Controls.Add(Me.SN_Lbl)
        Me.Controls.Add(Me.SN_TB)
        Me.Controls.Add(Me.Calculate_Btn)
        Me.Controls.Add(Me.Close_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MeanNoisePowerLevelForm"
        Me.Text = "Mean noise power level"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HalfWidth_Lbl As System.Windows.Forms.Label
    Friend WithEvents HalfWidth_TB As System.Windows.Forms.TextBox
    Friend WithEvents HalfWidthUnit_Lbl As System.Windows.Forms.Label
    Friend WithEvents PeakFreq_Lbl As System.Windows.Forms.Label
    Friend WithEvents PeakFreq_TB As System.Windows.Forms.TextBox
    Friend WithEvents PeakPower_Lbl As System.Windows.Forms.Label
    Friend WithEvents PeakPower_TB As System.Windows.Forms.TextBox
    Friend WithEvents MeanPower_Lbl As System.Windows.Forms.Label
    Friend WithEvents MeanPower_TB As System.Windows.Forms.TextBox
    Friend WithEvents SN_Lbl As System.Windows.Forms.Label
    Friend WithEvents SN_TB As System.Windows.Forms.TextBox
    Friend WithEvents Calculate_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
