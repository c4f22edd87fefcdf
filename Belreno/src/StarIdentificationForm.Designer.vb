<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StarIdentificationForm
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
        Me.StarName_Lbl = New System.Windows.Forms.Label()
        Me.StarName_TB = New System.Windows.Forms.TextBox()
        Me.RA_Lbl = New System.Windows.Forms.Label()
        Me.RA_TB = New System.Windows.Forms.TextBox()
        Me.Dec_Lbl = New System.Windows.Forms.Label()
        Me.Dec_TB = New System.Windows.Forms.TextBox()
        Me.Hint_Lbl = New System.Windows.Forms.Label()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'StarName_Lbl
        '
        Me.StarName_Lbl.AutoSize = True
        Me.StarName_Lbl.Location = New System.Drawing.Point(12, 15)
        Me.StarName_Lbl.Name = "StarName_Lbl"
        Me.StarName_Lbl.Size = New System.Drawing.Size(56, 13)
        Me.StarName_Lbl.Text = "Star name:"
        '
        'StarName_TB
        '
        Me.StarName_TB.Location = New System.Drawing.Point(120, 12)
        Me.StarName_TB.Name = "StarName_TB"
        Me.StarName_TB.Size = New System.Drawing.Size(192, 20)
        Me.StarName_TB.TabIndex = 0
        '
        'RA_Lbl
        '
        Me.RA_Lbl.AutoSize = True
        Me.RA_Lbl.Location = New System.Drawing.Point(12, 43)
        Me.RA_Lbl.Name = "RA_Lbl"
        Me.RA_Lbl.Size = New System.Drawing.Size(98, 13)
        Me.RA_Lbl.Text = "RA (h m s or deg):"
        '
        'RA_TB
        '
        Me.RA_TB.Location = New System.Drawing.Point(120, 40)
        Me.RA_TB.Name = "RA_TB"
        Me.RA_TB.Size = New System.Drawing.Size(192, 20)
        Me.RA_TB.TabIndex = 1
        '
        'Dec_Lbl
        '
        Me.Dec_Lbl.AutoSize = True
        Me.Dec_Lbl.Location = New System.Drawing.Point(12, 71)
        Me.Dec_Lbl.Name = "Dec_Lbl"
        Me.Dec_Lbl.Size = New System.Drawing.Size(103, 13)
        Me.Dec_Lbl.Text = "Dec (d m s or deg):"
        '
        'Dec_TB
        '
        Me.Dec_TB.Location = New System.Drawing.Point(120, 68)
        Me.Dec_TB.Name = "Dec_TB"
        Me.Dec_TB.Size = New System.Drawing.Size(192, 20)
        Me.Dec_TB.TabIndex = 2
        '
        'Hint_Lbl
        '
        Me.Hint_Lbl.Location = New System.Drawing.Point(12, 96)
        Me.Hint_Lbl.Name = "Hint_Lbl"
        Me.Hint_Lbl.Size = New System.Drawing.Size(300, 26)
        Me.Hint_Lbl.Text = "Coordinates J2000, e.g. RA 19 50 46.9 or 297.695, Dec +08 52 06 or 8.868."
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(156, 126)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 3
        Me.OK_Btn.Text = "Apply"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(237, 126)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 4
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'StarIdentificationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 160)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Hint_Lbl)
        Me.Controls.Add(Me.Dec_TB)
        Me.Controls.Add(Me.Dec_Lbl)
        Me.Controls.Add(Me.RA_TB)
        Me.Controls.Add(Me.RA_Lbl)
        Me.Controls.Add(Me.StarName_TB)
        Me.Controls.Add(Me.StarName_Lbl)
        Me.AcceptButton = Me.OK_Btn
        Me.CancelButton = Me.Cancel_Btn
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StarIdentificationForm"
        Me.ShowInTaskbar = False
        Me.Text = "Star identification"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StarName_Lbl As System.Windows.Forms.Label
    Friend WithEvents StarName_TB As System.Windows.Forms.TextBox
    Friend WithEvents RA_Lbl As System.Windows.Forms.Label
    Friend WithEvents RA_TB As System.Windows.Forms.TextBox
    Friend WithEvents Dec_Lbl As System.Windows.Forms.Label
    Friend WithEvents Dec_TB As System.Windows.Forms.TextBox
    Friend WithEvents Hint_Lbl As System.Windows.Forms.Label
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
End Class
