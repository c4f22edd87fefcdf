<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CleanLPReportFileForm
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
        Me.File_Lbl = New System.Windows.Forms.Label()
        Me.File_TB = New System.Windows.Forms.TextBox()
        Me.Comment_Lbl = New System.Windows.Forms.Label()
        Me.Comment_TB = New System.Windows.Forms.TextBox()
        Me.MarkAsCleaned_CB = New System.Windows.Forms.CheckBox()
        Me.Inactive_Lbl = New System.Windows.Forms.Label()
        Me.Clean_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'File_Lbl
        '
        Me.File_Lbl.AutoSize = True
        Me.File_Lbl.Location = New System.Drawing.Point(8, 11)
        Me.File_Lbl.Name = "File_Lbl"
        Me.File_Lbl.Size = New System.Drawing.Size(26, 13)
        Me.File_Lbl.TabIndex = 0
        Me.File_Lbl.Text = "File:"
        '
        'File_TB
        '
        Me.File_TB.Location = New System.Drawing.Point(70, 8)
        Me.File_TB.Name = "File_TB"
        Me.File_TB.Size = New System.Drawing.Size(342, 20)
        Me.File_TB.TabIndex = 1
        Me.File_TB.ReadOnly = True
        '
        'Comment_Lbl
        '
        Me.Comment_Lbl.AutoSize = True
        Me.Comment_Lbl.Location = New System.Drawing.Point(8, 41)
        Me.Comment_Lbl.Name = "Comment_Lbl"
        Me.Comment_Lbl.Size = New System.Drawing.Size(54, 13)
        Me.Comment_Lbl.TabIndex = 2
        Me.Comment_Lbl.Text = "Comment:"
        '
        'Comment_TB
        '
        Me.Comment_TB.Location = New System.Drawing.Point(70, 38)
        Me.Comment_TB.Name = "Comment_TB"
        Me.Comment_TB.Size = New System.Drawing.Size(342, 20)
        Me.Comment_TB.TabIndex = 3
        '
        'MarkAsCleaned_CB
        '
        Me.MarkAsCleaned_CB.AutoSize = True
        Me.MarkAsCleaned_CB.Location = New System.Drawing.Point(70, 68)
        Me.MarkAsCleaned_CB.Name = "MarkAsCleaned_CB"
        Me.MarkAsCleaned_CB.Size = New System.Drawing.Size(130, 17)
        Me.MarkAsCleaned_CB.TabIndex = 4
        Me.MarkAsCleaned_CB.Text = "Mark file as cleaned"
        Me.MarkAsCleaned_CB.UseVisualStyleBackColor = True
        '
        'Inactive_Lbl
        '
        Me.Inactive_Lbl.AutoSize = True
        Me.Inactive_Lbl.Location = New System.Drawing.Point(8, 100)
        Me.Inactive_Lbl.Name = "Inactive_Lbl"
        Me.Inactive_Lbl.Size = New System.Drawing.Size(0, 13)
        Me.Inactive_Lbl.TabIndex = 5
        Me.Inactive_Lbl.Text = ""
        '
        'Clean_Btn
        '
        Me.Clean_Btn.Location = New System.Drawing.Point(8, 155)
        Me.Clean_Btn.Name = "Clean_Btn"
        Me.Clean_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Clean_Btn.TabIndex = 6
        Me.Clean_Btn.Text = "Clean"
        Me.Clean_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(337, 155)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 7
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'CleanLPReportFileForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 190)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Clean_Btn)
        Me.Controls.Add(Me.Inactive_Lbl)
        Me.Controls.Add(Me.MarkAsCleaned_CB)
        Me.Controls.Add(Me.Comment_TB)
        Me.Controls.Add(Me.Comment_Lbl)
        Me.Controls.Add(Me.File_TB)
        Me.Controls.Add(Me.File_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CleanLPReportFileForm"
        Me.Text = "Clean LP report file"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents File_Lbl As Label
    Friend WithEvents File_TB As TextBox
    Friend WithEvents Comment_Lbl As Label
    Friend WithEvents Comment_TB As TextBox
    Friend WithEvents MarkAsCleaned_CB As CheckBox
    Friend WithEvents Inactive_Lbl As Label
    Friend WithEvents Clean_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
