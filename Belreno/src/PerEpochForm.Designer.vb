<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerEpochForm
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
        Me.Center_Lbl = New System.Windows.Forms.Label()
        Me.Center_TB = New System.Windows.Forms.TextBox()
        Me.UserDefined_CB = New System.Windows.Forms.CheckBox()
        Me.Epoch_TB = New System.Windows.Forms.TextBox()
        Me.Used_Lbl = New System.Windows.Forms.Label()
        Me.Used_TB = New System.Windows.Forms.TextBox()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Center_Lbl
        '
        Me.Center_Lbl.Location = New System.Drawing.Point(10, 12)
        Me.Center_Lbl.Name = "Center_Lbl"
        Me.Center_Lbl.Size = New System.Drawing.Size(130, 13)
        Me.Center_Lbl.Text = "Center of observations:"
        '
        'Center_TB
        '
        Me.Center_TB.ReadOnly = True
        Me.Center_TB.Location = New System.Drawing.Point(150, 9)
        Me.Center_TB.Name = "Center_TB"
        Me.Center_TB.Size = New System.Drawing.Size(110, 20)
        Me.Center_TB.TabIndex = 0
        '
        'UserDefined_CB
        '
        Me.UserDefined_CB.Location = New System.Drawing.Point(10, 38)
        Me.UserDefined_CB.Name = "UserDefined_CB"
        Me.UserDefined_CB.Size = New System.Drawing.Size(135, 17)
        Me.UserDefined_CB.TabIndex = 1
        Me.UserDefined_CB.Text = "User-defined epoch:"
        '
        'Epoch_TB
        '
        Me.Epoch_TB.Location = New System.Drawing.Point(150, 36)
        Me.Epoch_TB.Name = "Epoch_TB"
        Me.Epoch_TB.Size = New System.Drawing.Size(110, 20)
        Me.Epoch_TB.TabIndex = 2
        '
        'Used_Lbl
        '
        Me.Used_Lbl.Location = New System.Drawing.Point(10, 66)
        Me.Used_Lbl.Name = "Used_Lbl"
        Me.Used_Lbl.Size = New System.Drawing.Size(130, 13)
        Me.Used_Lbl.Text = "Epoch in use:"
        '
        'Used_TB
        '
        Me.Used_TB.ReadOnly = True
        Me.Used_TB.Location = New System.Drawing.Point(150, 63)
        Me.Used_TB.Name = "Used_TB"
        Me.Used_TB.Size = New System.Drawing.Size(110, 20)
        Me.Used_TB.TabIndex = 3
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(10, 94)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 4
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(185, 94)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 5
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'PerEpochForm
        '
        Me.AcceptButton = Me.Apply_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(270, 124)
        Me.Controls.Add(Me.Center_Lbl)
        Me.Controls.Add(Me.Center_TB)
        Me.Controls.Add(Me.UserDefined_CB)
        Me.Controls.Add(Me.Epoch_TB)
        Me.Controls.Add(Me.Used_Lbl)
        Me.Controls.Add(Me.Used_TB)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.Close_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PerEpochForm"
        Me.Text = "Epoch"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Center_Lbl As System.Windows.Forms.Label
    Friend WithEvents Center_TB As System.Windows.Forms.TextBox
    Friend WithEvents UserDefined_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Epoch_TB As System.Windows.Forms.TextBox
    Friend WithEvents Used_Lbl As System.Windows.Forms.Label
    Friend WithEvents Used_TB As System.Windows.Forms.TextBox
    Friend WithEvents Apply_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
End Class
