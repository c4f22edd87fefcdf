<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CleanAllLPReportFilesForm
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
        Me.Files_Lbl = New System.Windows.Forms.Label()
        Me.Files_LB = New System.Windows.Forms.ListBox()
        Me.Comment_Lbl = New System.Windows.Forms.Label()
        Me.Comment_TB = New System.Windows.Forms.TextBox()
        Me.MarkAsCleaned_CB = New System.Windows.Forms.CheckBox()
        Me.CloseObsWin_CB = New System.Windows.Forms.CheckBox()
        Me.Clean_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Files_Lbl
        '
        Me.Files_Lbl.AutoSize = True
        Me.Files_Lbl.Location = New System.Drawing.Point(12, 9)
        Me.Files_Lbl.Size = New System.Drawing.Size(187, 13)
        Me.Files_Lbl.Text = "LP report files of the open windows:"
        Me.Files_Lbl.Name = "Files_Lbl"
        Me.Files_Lbl.TabIndex = 0
        '
        'Files_LB
        '
        Me.Files_LB.FormattingEnabled = True
        Me.Files_LB.HorizontalScrollbar = True
        Me.Files_LB.Location = New System.Drawing.Point(15, 27)
        Me.Files_LB.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.Files_LB.Size = New System.Drawing.Size(401, 95)
        Me.Files_LB.Name = "Files_LB"
        Me.Files_LB.TabIndex = 1
        '
        'Comment_Lbl
        '
        Me.Comment_Lbl.AutoSize = True
        Me.Comment_Lbl.Location = New System.Drawing.Point(12, 135)
        Me.Comment_Lbl.Size = New System.Drawing.Size(54, 13)
        Me.Comment_Lbl.Text = "Comment:"
        Me.Comment_Lbl.Name = "Comment_Lbl"
        Me.Comment_Lbl.TabIndex = 2
        '
        'Comment_TB
        '
        Me.Comment_TB.Location = New System.Drawing.Point(80, 132)
        Me.Comment_TB.Size = New System.Drawing.Size(336, 20)
        Me.Comment_TB.Name = "Comment_TB"
        Me.Comment_TB.TabIndex = 3
        '
        'MarkAsCleaned_CB
        '
        Me.MarkAsCleaned_CB.AutoSize = True
        Me.MarkAsCleaned_CB.Location = New System.Drawing.Point(80, 162)
        Me.MarkAsCleaned_CB.Size = New System.Drawing.Size(165, 17)
        Me.MarkAsCleaned_CB.Text = "Mark the files as cleaned"
        Me.MarkAsCleaned_CB.UseVisualStyleBackColor = True
        Me.MarkAsCleaned_CB.Name = "MarkAsCleaned_CB"
        Me.MarkAsCleaned_CB.TabIndex = 4
        '
        'CloseObsWin_CB
        '
        Me.CloseObsWin_CB.AutoSize = True
        Me.CloseObsWin_CB.Location = New System.Drawing.Point(80, 185)
        Me.CloseObsWin_CB.Size = New System.Drawing.Size(260, 17)
        Me.CloseObsWin_CB.Text = "Close the observation windows when cleaned"
        Me.CloseObsWin_CB.UseVisualStyleBackColor = True
        Me.CloseObsWin_CB.Name = "CloseObsWin_CB"
        Me.CloseObsWin_CB.TabIndex = 5
        '
        'Clean_Btn
        '
        Me.Clean_Btn.Location = New System.Drawing.Point(260, 215)
        Me.Clean_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Clean_Btn.Text = "Clean all"
        Me.Clean_Btn.UseVisualStyleBackColor = True
        Me.Clean_Btn.Name = "Clean_Btn"
        Me.Clean_Btn.TabIndex = 6
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(341, 215)
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.TabIndex = 7
        '
        'CleanAllLPReportFilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(430, 250)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Clean_Btn)
        Me.Controls.Add(Me.CloseObsWin_CB)
        Me.Controls.Add(Me.MarkAsCleaned_CB)
        Me.Controls.Add(Me.Comment_TB)
        Me.Controls.Add(Me.Comment_Lbl)
        Me.Controls.Add(Me.Files_LB)
        Me.Controls.Add(Me.Files_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CleanAllLPReportFilesForm"
        Me.Text = "Clean all LP report files"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Files_Lbl As Label
    Friend WithEvents Files_LB As ListBox
    Friend WithEvents Comment_Lbl As Label
    Friend WithEvents Comment_TB As TextBox
    Friend WithEvents MarkAsCleaned_CB As CheckBox
    Friend WithEvents CloseObsWin_CB As CheckBox
    Friend WithEvents Clean_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
