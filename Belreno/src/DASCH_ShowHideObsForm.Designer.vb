<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DASCH_ShowHideObsForm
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
        Me.Hide_Lbl = New System.Windows.Forms.Label()
        Me.AFlags_Lbl = New System.Windows.Forms.Label()
        Me.AFlags_CLB = New System.Windows.Forms.CheckedListBox()
        Me.QFlags_Lbl = New System.Windows.Forms.Label()
        Me.QFlags_CLB = New System.Windows.Forms.CheckedListBox()
        Me.Recommended_Btn = New System.Windows.Forms.Button()
        Me.None_Btn = New System.Windows.Forms.Button()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Hide_Lbl
        '
        Me.Hide_Lbl.AutoSize = True
        Me.Hide_Lbl.Location = New System.Drawing.Point(8, 8)
        Me.Hide_Lbl.Name = "Hide_Lbl"
        Me.Hide_Lbl.Size = New System.Drawing.Size(260, 13)
        Me.Hide_Lbl.TabIndex = 0
        Me.Hide_Lbl.Text = "Checked flags hide the observations that carry them."
        '
        'AFlags_Lbl
        '
        Me.AFlags_Lbl.AutoSize = True
        Me.AFlags_Lbl.Location = New System.Drawing.Point(8, 30)
        Me.AFlags_Lbl.Name = "AFlags_Lbl"
        Me.AFlags_Lbl.Size = New System.Drawing.Size(44, 13)
        Me.AFlags_Lbl.TabIndex = 1
        Me.AFlags_Lbl.Text = "AFLAGS"
        '
        'AFlags_CLB
        '
        Me.AFlags_CLB.Location = New System.Drawing.Point(8, 48)
        Me.AFlags_CLB.Name = "AFlags_CLB"
        Me.AFlags_CLB.Size = New System.Drawing.Size(188, 319)
        Me.AFlags_CLB.TabIndex = 2
        Me.AFlags_CLB.CheckOnClick = True
        '
        'QFlags_Lbl
        '
        Me.QFlags_Lbl.AutoSize = True
        Me.QFlags_Lbl.Location = New System.Drawing.Point(204, 30)
        Me.QFlags_Lbl.Name = "QFlags_Lbl"
        Me.QFlags_Lbl.Size = New System.Drawing.Size(44, 13)
        Me.QFlags_Lbl.TabIndex = 3
        Me.QFlags_Lbl.Text = "QFLAGS"
        '
        'QFlags_CLB
        '
        Me.QFlags_CLB.Location = New System.Drawing.Point(204, 48)
        Me.QFlags_CLB.Name = "QFlags_CLB"
        Me.QFlags_CLB.Size = New System.Drawing.Size(188, 199)
        Me.QFlags_CLB.TabIndex = 4
        Me.QFlags_CLB.CheckOnClick = True
        '
        'Recommended_Btn
        '
        Me.Recommended_Btn.Location = New System.Drawing.Point(204, 258)
        Me.Recommended_Btn.Name = "Recommended_Btn"
        Me.Recommended_Btn.Size = New System.Drawing.Size(188, 23)
        Me.Recommended_Btn.TabIndex = 5
        Me.Recommended_Btn.Text = "Recommended rejection"
        Me.Recommended_Btn.UseVisualStyleBackColor = True
        '
        'None_Btn
        '
        Me.None_Btn.Location = New System.Drawing.Point(204, 287)
        Me.None_Btn.Name = "None_Btn"
        Me.None_Btn.Size = New System.Drawing.Size(188, 23)
        Me.None_Btn.TabIndex = 6
        Me.None_Btn.Text = "Hide none"
        Me.None_Btn.UseVisualStyleBackColor = True
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(8, 385)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 7
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(162, 385)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 8
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(317, 385)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 9
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'DASCH_ShowHideObsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 420)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.None_Btn)
        Me.Controls.Add(Me.Recommended_Btn)
        Me.Controls.Add(Me.QFlags_CLB)
        Me.Controls.Add(Me.QFlags_Lbl)
        Me.Controls.Add(Me.AFlags_CLB)
        Me.Controls.Add(Me.AFlags_Lbl)
        Me.Controls.Add(Me.Hide_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DASCH_ShowHideObsForm"
        Me.Text = "DASCH: hide observations by flags"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Hide_Lbl As Label
    Friend WithEvents AFlags_Lbl As Label
    Friend WithEvents AFlags_CLB As CheckedListBox
    Friend WithEvents QFlags_Lbl As Label
    Friend WithEvents QFlags_CLB As CheckedListBox
    Friend WithEvents Recommended_Btn As Button
    Friend WithEvents None_Btn As Button
    Friend WithEvents OK_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
