<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObsWinInfoForm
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
        Me.Star_Lbl = New System.Windows.Forms.Label()
        Me.RaDec_Lbl = New System.Windows.Forms.Label()
        Me.Info_TB = New System.Windows.Forms.TextBox()
        Me.Sets_LV = New System.Windows.Forms.ListView()
        Me.Refresh_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Star_Lbl
        '
        Me.Star_Lbl.AutoSize = True
        Me.Star_Lbl.Location = New System.Drawing.Point(8, 8)
        Me.Star_Lbl.Name = "Star_Lbl"
        Me.Star_Lbl.Size = New System.Drawing.Size(40, 13)
        Me.Star_Lbl.TabIndex = 0
        Me.Star_Lbl.Text = "Star:"
        '
        'RaDec_Lbl
        '
        Me.RaDec_Lbl.AutoSize = True
        Me.RaDec_Lbl.Location = New System.Drawing.Point(8, 26)
        Me.RaDec_Lbl.Name = "RaDec_Lbl"
        Me.RaDec_Lbl.Size = New System.Drawing.Size(0, 13)
        Me.RaDec_Lbl.TabIndex = 1
        Me.RaDec_Lbl.Text = ""
        '
        'Info_TB
        '
        Me.Info_TB.Location = New System.Drawing.Point(8, 46)
        Me.Info_TB.Name = "Info_TB"
        Me.Info_TB.Size = New System.Drawing.Size(484, 140)
        Me.Info_TB.TabIndex = 2
        Me.Info_TB.Multiline = True
        Me.Info_TB.ReadOnly = True
        Me.Info_TB.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Info_TB.BackColor = System.Drawing.SystemColors.Window
        '
        'Sets_LV
        '
        Me.Sets_LV.Location = New System.Drawing.Point(8, 192)
        Me.Sets_LV.Name = "Sets_LV"
        Me.Sets_LV.Size = New System.Drawing.Size(484, 170)
        Me.Sets_LV.TabIndex = 3
        Me.Sets_LV.View = System.Windows.Forms.View.Details
        Me.Sets_LV.FullRowSelect = True
        Me.Sets_LV.HideSelection = False
        '
        'Refresh_Btn
        '
        Me.Refresh_Btn.Location = New System.Drawing.Point(8, 369)
        Me.Refresh_Btn.Name = "Refresh_Btn"
        Me.Refresh_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Refresh_Btn.TabIndex = 4
        Me.Refresh_Btn.Text = "Refresh"
        Me.Refresh_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(417, 369)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 5
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'ObsWinInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 400)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Refresh_Btn)
        Me.Controls.Add(Me.Sets_LV)
        Me.Controls.Add(Me.Info_TB)
        Me.Controls.Add(Me.RaDec_Lbl)
        Me.Controls.Add(Me.Star_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObsWinInfoForm"
        Me.Text = "Observation window info"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Star_Lbl As Label
    Friend WithEvents RaDec_Lbl As Label
    Friend WithEvents Info_TB As TextBox
    Friend WithEvents Sets_LV As ListView
    Friend WithEvents Refresh_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
