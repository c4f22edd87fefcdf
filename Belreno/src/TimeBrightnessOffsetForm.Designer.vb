<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeBrightnessOffsetForm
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
        Me.Target_Lbl = New System.Windows.Forms.Label()
        Me.Start_GB = New System.Windows.Forms.GroupBox()
        Me.StartJD_Lbl = New System.Windows.Forms.Label()
        Me.StartJD_TB = New System.Windows.Forms.TextBox()
        Me.StartMag_Lbl = New System.Windows.Forms.Label()
        Me.StartMag_TB = New System.Windows.Forms.TextBox()
        Me.PickStart_Btn = New System.Windows.Forms.Button()
        Me.End_GB = New System.Windows.Forms.GroupBox()
        Me.EndJD_Lbl = New System.Windows.Forms.Label()
        Me.EndJD_TB = New System.Windows.Forms.TextBox()
        Me.EndMag_Lbl = New System.Windows.Forms.Label()
        Me.EndMag_TB = New System.Windows.Forms.TextBox()
        Me.PickEnd_Btn = New System.Windows.Forms.Button()
        Me.TimeOffset_Lbl = New System.Windows.Forms.Label()
        Me.TimeOffset_TB = New System.Windows.Forms.TextBox()
        Me.MagOffset_Lbl = New System.Windows.Forms.Label()
        Me.MagOffset_TB = New System.Windows.Forms.TextBox()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Start_GB.SuspendLayout()
        Me.End_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Target_Lbl
        '
        Me.Target_Lbl.Location = New System.Drawing.Point(12, 12)
        Me.Target_Lbl.Name = "Target_Lbl"
        Me.Target_Lbl.Size = New System.Drawing.Size(300, 13)
        Me.Target_Lbl.Text = "All observation sets"
        '
        'Start_GB
        '
        Me.Start_GB.Controls.Add(Me.StartJD_Lbl)
        Me.Start_GB.Controls.Add(Me.StartJD_TB)
        Me.Start_GB.Controls.Add(Me.StartMag_Lbl)
        Me.Start_GB.Controls.Add(Me.StartMag_TB)
        Me.Start_GB.Controls.Add(Me.PickStart_Btn)
        Me.Start_GB.Location = New System.Drawing.Point(12, 32)
        Me.Start_GB.Name = "Start_GB"
        Me.Start_GB.Size = New System.Drawing.Size(300, 78)
        Me.Start_GB.Text = "From (reference point)"
        '
        'StartJD_Lbl
        '
        Me.StartJD_Lbl.AutoSize = True
        Me.StartJD_Lbl.Location = New System.Drawing.Point(10, 22)
        Me.StartJD_Lbl.Name = "StartJD_Lbl"
        Me.StartJD_Lbl.Size = New System.Drawing.Size(25, 13)
        Me.StartJD_Lbl.Text = "JD:"
        '
        'StartJD_TB
        '
        Me.StartJD_TB.Location = New System.Drawing.Point(50, 19)
        Me.StartJD_TB.Name = "StartJD_TB"
        Me.StartJD_TB.Size = New System.Drawing.Size(110, 20)
        Me.StartJD_TB.TabIndex = 0
        '
        'StartMag_Lbl
        '
        Me.StartMag_Lbl.AutoSize = True
        Me.StartMag_Lbl.Location = New System.Drawing.Point(10, 48)
        Me.StartMag_Lbl.Name = "StartMag_Lbl"
        Me.StartMag_Lbl.Size = New System.Drawing.Size(31, 13)
        Me.StartMag_Lbl.Text = "Mag:"
        '
        'StartMag_TB
        '
        Me.StartMag_TB.Location = New System.Drawing.Point(50, 45)
        Me.StartMag_TB.Name = "StartMag_TB"
        Me.StartMag_TB.Size = New System.Drawing.Size(70, 20)
        Me.StartMag_TB.TabIndex = 1
        '
        'PickStart_Btn
        '
        Me.PickStart_Btn.Location = New System.Drawing.Point(180, 18)
        Me.PickStart_Btn.Name = "PickStart_Btn"
        Me.PickStart_Btn.Size = New System.Drawing.Size(110, 23)
        Me.PickStart_Btn.TabIndex = 2
        Me.PickStart_Btn.Text = "Pick on chart"
        Me.PickStart_Btn.UseVisualStyleBackColor = True
        '
        'End_GB
        '
        Me.End_GB.Controls.Add(Me.EndJD_Lbl)
        Me.End_GB.Controls.Add(Me.EndJD_TB)
        Me.End_GB.Controls.Add(Me.EndMag_Lbl)
        Me.End_GB.Controls.Add(Me.EndMag_TB)
        Me.End_GB.Controls.Add(Me.PickEnd_Btn)
        Me.End_GB.Location = New System.Drawing.Point(12, 116)
        Me.End_GB.Name = "End_GB"
        Me.End_GB.Size = New System.Drawing.Size(300, 78)
        Me.End_GB.Text = "To (target point)"
        '
        'EndJD_Lbl
        '
        Me.EndJD_Lbl.AutoSize = True
        Me.EndJD_Lbl.Location = New System.Drawing.Point(10, 22)
        Me.EndJD_Lbl.Name = "EndJD_Lbl"
        Me.EndJD_Lbl.Size = New System.Drawing.Size(25, 13)
        Me.EndJD_Lbl.Text = "JD:"
        '
        'EndJD_TB
        '
        Me.EndJD_TB.Location = New System.Drawing.Point(50, 19)
        Me.EndJD_TB.Name = "EndJD_TB"
        Me.EndJD_TB.Size = New System.Drawing.Size(110, 20)
        Me.EndJD_TB.TabIndex = 3
        '
        'EndMag_Lbl
        '
        Me.EndMag_Lbl.AutoSize = True
        Me.EndMag_Lbl.Location = New System.Drawing.Point(10, 48)
        Me.EndMag_Lbl.Name = "EndMag_Lbl"
        Me.EndMag_Lbl.Size = New System.Drawing.Size(31, 13)
        Me.EndMag_Lbl.Text = "Mag:"
        '
        'EndMag_TB
        '
        Me.EndMag_TB.Location = New System.Drawing.Point(50, 45)
        Me.EndMag_TB.Name = "EndMag_TB"
        Me.EndMag_TB.Size = New System.Drawing.Size(70, 20)
        Me.EndMag_TB.TabIndex = 4
        '
        'PickEnd_Btn
        '
        Me.PickEnd_Btn.Location = New System.Drawing.Point(180, 18)
        Me.PickEnd_Btn.Name = "PickEnd_Btn"
        Me.PickEnd_Btn.Size = New System.Drawing.Size(110, 23)
        Me.PickEnd_Btn.TabIndex = 5
        Me.PickEnd_Btn.Text = "Pick on chart"
        Me.PickEnd_Btn.UseVisualStyleBackColor = True
        '
        'TimeOffset_Lbl
        '
        Me.TimeOffset_Lbl.AutoSize = True
        Me.TimeOffset_Lbl.Location = New System.Drawing.Point(12, 207)
        Me.TimeOffset_Lbl.Name = "TimeOffset_Lbl"
        Me.TimeOffset_Lbl.Size = New System.Drawing.Size(84, 13)
        Me.TimeOffset_Lbl.Text = "Time offset (d):"
        '
        'TimeOffset_TB
        '
        Me.TimeOffset_TB.Location = New System.Drawing.Point(162, 204)
        Me.TimeOffset_TB.Name = "TimeOffset_TB"
        Me.TimeOffset_TB.Size = New System.Drawing.Size(110, 20)
        Me.TimeOffset_TB.TabIndex = 6
        Me.TimeOffset_TB.Text = "0"
        '
        'MagOffset_Lbl
        '
        Me.MagOffset_Lbl.AutoSize = True
        Me.MagOffset_Lbl.Location = New System.Drawing.Point(12, 233)
        Me.MagOffset_Lbl.Name = "MagOffset_Lbl"
        Me.MagOffset_Lbl.Size = New System.Drawing.Size(134, 13)
        Me.MagOffset_Lbl.Text = "Brightness offset (mag):"
        '
        'MagOffset_TB
        '
        Me.MagOffset_TB.Location = New System.Drawing.Point(162, 230)
        Me.MagOffset_TB.Name = "MagOffset_TB"
        Me.MagOffset_TB.Size = New System.Drawing.Size(70, 20)
        Me.MagOffset_TB.TabIndex = 7
        Me.MagOffset_TB.Text = "0"
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(156, 266)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 8
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(237, 266)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 9
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'TimeBrightnessOffsetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 300)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.MagOffset_TB)
        Me.Controls.Add(Me.MagOffset_Lbl)
        Me.Controls.Add(Me.TimeOffset_TB)
        Me.Controls.Add(Me.TimeOffset_Lbl)
        Me.Controls.Add(Me.End_GB)
        Me.Controls.Add(Me.Start_GB)
        Me.Controls.Add(Me.Target_Lbl)
        Me.CancelButton = Me.Close_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TimeBrightnessOffsetForm"
        Me.ShowInTaskbar = False
        Me.Text = "Time and brightness offset"
        Me.End_GB.ResumeLayout(False)
        Me.End_GB.PerformLayout()
        Me.Start_GB.ResumeLayout(False)
        Me.Start_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Target_Lbl As System.Windows.Forms.Label
    Friend WithEvents Start_GB As System.Windows.Forms.GroupBox
    Friend WithEvents StartJD_Lbl As System.Windows.Forms.Label
    Friend WithEvents StartJD_TB As System.Windows.Forms.TextBox
    Friend WithEvents StartMag_Lbl As System.Windows.Forms.Label
    Friend WithEvents StartMag_TB As System.Windows.Forms.TextBox
    Friend WithEvents PickStart_Btn As System.Windows.Forms.Button
    Friend WithEvents End_GB As System.Windows.Forms.GroupBox
    Friend WithEvents EndJD_Lbl As System.Windows.Forms.Label
    Friend WithEvents EndJD_TB As System.Windows.Forms.TextBox
    Friend WithEvents EndMag_Lbl As System.Windows.Forms.Label
    Friend WithEvents EndMag_TB As System.Windows.Forms.TextBox
    Friend WithEvents PickEnd_Btn As System.Windows.Forms.Button
    Friend WithEvents TimeOffset_Lbl As System.Windows.Forms.Label
    Friend WithEvents TimeOffset_TB As System.Windows.Forms.TextBox
    Friend WithEvents MagOffset_Lbl As System.Windows.Forms.Label
    Friend WithEvents MagOffset_TB As System.Windows.Forms.TextBox
    Friend WithEvents Apply_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
