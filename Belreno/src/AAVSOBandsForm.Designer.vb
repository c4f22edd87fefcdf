<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AAVSOBandsForm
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
        Me.Visual_GB = New System.Windows.Forms.GroupBox()
        Me.JohnsonCousins_GB = New System.Windows.Forms.GroupBox()
        Me.Sloan_GB = New System.Windows.Forms.GroupBox()
        Me.Other_GB = New System.Windows.Forms.GroupBox()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Visual_GB.SuspendLayout()
        Me.JohnsonCousins_GB.SuspendLayout()
        Me.Sloan_GB.SuspendLayout()
        Me.Other_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Visual_GB
        '
        Me.Visual_GB.Location = New System.Drawing.Point(12, 8)
        Me.Visual_GB.Name = "Visual_GB"
        Me.Visual_GB.Size = New System.Drawing.Size(440, 45)
        Me.Visual_GB.Text = "Visual and unfiltered"
        '
        'JohnsonCousins_GB
        '
        Me.JohnsonCousins_GB.Location = New System.Drawing.Point(12, 58)
        Me.JohnsonCousins_GB.Name = "JohnsonCousins_GB"
        Me.JohnsonCousins_GB.Size = New System.Drawing.Size(440, 45)
        Me.JohnsonCousins_GB.Text = "Johnson-Cousins"
        '
        'Sloan_GB
        '
        Me.Sloan_GB.Location = New System.Drawing.Point(12, 108)
        Me.Sloan_GB.Name = "Sloan_GB"
        Me.Sloan_GB.Size = New System.Drawing.Size(440, 45)
        Me.Sloan_GB.Text = "Sloan"
        '
        'Other_GB
        '
        Me.Other_GB.Location = New System.Drawing.Point(12, 158)
        Me.Other_GB.Name = "Other_GB"
        Me.Other_GB.Size = New System.Drawing.Size(440, 45)
        Me.Other_GB.Text = "Other"
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(377, 212)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 0
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'AAVSOBandsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 243)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Other_GB)
        Me.Controls.Add(Me.Sloan_GB)
        Me.Controls.Add(Me.JohnsonCousins_GB)
        Me.Controls.Add(Me.Visual_GB)
        Me.CancelButton = Me.Close_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AAVSOBandsForm"
        Me.ShowInTaskbar = False
        Me.Text = "AAVSO bands"
        Me.Other_GB.ResumeLayout(False)
        Me.Other_GB.PerformLayout()
        Me.Sloan_GB.ResumeLayout(False)
        Me.Sloan_GB.PerformLayout()
        Me.JohnsonCousins_GB.ResumeLayout(False)
        Me.JohnsonCousins_GB.PerformLayout()
        Me.Visual_GB.ResumeLayout(False)
        Me.Visual_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Visual_GB As System.Windows.Forms.GroupBox
    Friend WithEvents JohnsonCousins_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Sloan_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Other_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
