<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailObsFileForm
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
        Me.Browse_Btn = New System.Windows.Forms.Button()
        Me.Recipients_Lbl = New System.Windows.Forms.Label()
        Me.Recipient1_CB = New System.Windows.Forms.CheckBox()
        Me.Recipient1_TB = New System.Windows.Forms.TextBox()
        Me.Recipient2_CB = New System.Windows.Forms.CheckBox()
        Me.Recipient2_TB = New System.Windows.Forms.TextBox()
        Me.Recipient3_CB = New System.Windows.Forms.CheckBox()
        Me.Recipient3_TB = New System.Windows.Forms.TextBox()
        Me.Subject_Lbl = New System.Windows.Forms.Label()
        Me.Subject_TB = New System.Windows.Forms.TextBox()
        Me.Body_Lbl = New System.Windows.Forms.Label()
        Me.Body_TB = New System.Windows.Forms.TextBox()
        Me.MarkAsMailed_CB = New System.Windows.Forms.CheckBox()
        Me.Status_Lbl = New System.Windows.Forms.Label()
        Me.Send_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'File_Lbl
        '
        Me.File_Lbl.AutoSize = True
        Me.File_Lbl.Location = New System.Drawing.Point(12, 15)
        Me.File_Lbl.Size = New System.Drawing.Size(26, 13)
        Me.File_Lbl.Text = "File:"
        Me.File_Lbl.Name = "File_Lbl"
        Me.File_Lbl.TabIndex = 0
        '
        'File_TB
        '
        Me.File_TB.Location = New System.Drawing.Point(80, 12)
        Me.File_TB.Size = New System.Drawing.Size(255, 20)
        Me.File_TB.Name = "File_TB"
        Me.File_TB.TabIndex = 1
        '
        'Browse_Btn
        '
        Me.Browse_Btn.Location = New System.Drawing.Point(341, 10)
        Me.Browse_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Browse_Btn.Text = "Browse..."
        Me.Browse_Btn.UseVisualStyleBackColor = True
        Me.Browse_Btn.Name = "Browse_Btn"
        Me.Browse_Btn.TabIndex = 2
        '
        'Recipients_Lbl
        '
        Me.Recipients_Lbl.AutoSize = True
        Me.Recipients_Lbl.Location = New System.Drawing.Point(12, 44)
        Me.Recipients_Lbl.Size = New System.Drawing.Size(60, 13)
        Me.Recipients_Lbl.Text = "Recipients:"
        Me.Recipients_Lbl.Name = "Recipients_Lbl"
        Me.Recipients_Lbl.TabIndex = 3
        '
        'Recipient1_CB
        '
        Me.Recipient1_CB.AutoSize = True
        Me.Recipient1_CB.Location = New System.Drawing.Point(80, 44)
        Me.Recipient1_CB.Size = New System.Drawing.Size(15, 14)
        Me.Recipient1_CB.UseVisualStyleBackColor = True
        Me.Recipient1_CB.Name = "Recipient1_CB"
        Me.Recipient1_CB.TabIndex = 4
        '
        'Recipient1_TB
        '
        Me.Recipient1_TB.Location = New System.Drawing.Point(101, 41)
        Me.Recipient1_TB.Size = New System.Drawing.Size(315, 20)
        Me.Recipient1_TB.Name = "Recipient1_TB"
        Me.Recipient1_TB.TabIndex = 5
        '
        'Recipient2_CB
        '
        Me.Recipient2_CB.AutoSize = True
        Me.Recipient2_CB.Location = New System.Drawing.Point(80, 70)
        Me.Recipient2_CB.Size = New System.Drawing.Size(15, 14)
        Me.Recipient2_CB.UseVisualStyleBackColor = True
        Me.Recipient2_CB.Name = "Recipient2_CB"
        Me.Recipient2_CB.TabIndex = 6
        '
        'Recipient2_TB
        '
        Me.Recipient2_TB.Location = New System.Drawing.Point(101, 67)
        Me.Recipient2_TB.Size = New System.Drawing.Size(315, 20)
        Me.Recipient2_TB.Name = "Recipient2_TB"
        Me.Recipient2_TB.TabIndex = 7
        '
        'Recipient3_CB
        '
        Me.Recipient3_CB.AutoSize = True
        Me.Recipient3_CB.Location = New System.Drawing.Point(80, 96)
        Me.Recipient3_CB.Size = New System.Drawing.Size(15, 14)
        Me.Recipient3_CB.UseVisualStyleBackColor = True
        Me.Recipient3_CB.Name = "Recipient3_CB"
        Me.Recipient3_CB.TabIndex = 8
        '
        'Recipient3_TB
        '
        Me.Recipient3_TB.Location = New System.Drawing.Point(101, 93)
        Me.Recipient3_TB.Size = New System.Drawing.Size(315, 20)
        Me.Recipient3_TB.Name = "Recipient3_TB"
        Me.Recipient3_TB.TabIndex = 9
        '
        'Subject_Lbl
        '
        Me.Subject_Lbl.AutoSize = True
        Me.Subject_Lbl.Location = New System.Drawing.Point(12, 125)
        Me.Subject_Lbl.Size = New System.Drawing.Size(46, 13)
        Me.Subject_Lbl.Text = "Subject:"
        Me.Subject_Lbl.Name = "Subject_Lbl"
        Me.Subject_Lbl.TabIndex = 10
        '
        'Subject_TB
        '
        Me.Subject_TB.Location = New System.Drawing.Point(80, 122)
        Me.Subject_TB.Size = New System.Drawing.Size(336, 20)
        Me.Subject_TB.Name = "Subject_TB"
        Me.Subject_TB.TabIndex = 11
        '
        'Body_Lbl
        '
        Me.Body_Lbl.AutoSize = True
        Me.Body_Lbl.Location = New System.Drawing.Point(12, 151)
        Me.Body_Lbl.Size = New System.Drawing.Size(34, 13)
        Me.Body_Lbl.Text = "Text:"
        Me.Body_Lbl.Name = "Body_Lbl"
        Me.Body_Lbl.TabIndex = 12
        '
        'Body_TB
        '
        Me.Body_TB.Location = New System.Drawing.Point(80, 148)
        Me.Body_TB.Size = New System.Drawing.Size(336, 90)
        Me.Body_TB.Multiline = True
        Me.Body_TB.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Body_TB.Name = "Body_TB"
        Me.Body_TB.TabIndex = 13
        '
        'MarkAsMailed_CB
        '
        Me.MarkAsMailed_CB.AutoSize = True
        Me.MarkAsMailed_CB.Location = New System.Drawing.Point(80, 246)
        Me.MarkAsMailed_CB.Size = New System.Drawing.Size(160, 17)
        Me.MarkAsMailed_CB.Text = "Mark the file as mailed"
        Me.MarkAsMailed_CB.UseVisualStyleBackColor = True
        Me.MarkAsMailed_CB.Name = "MarkAsMailed_CB"
        Me.MarkAsMailed_CB.TabIndex = 14
        '
        'Status_Lbl
        '
        Me.Status_Lbl.AutoEllipsis = True
        Me.Status_Lbl.Location = New System.Drawing.Point(12, 272)
        Me.Status_Lbl.Size = New System.Drawing.Size(404, 13)
        Me.Status_Lbl.Name = "Status_Lbl"
        Me.Status_Lbl.TabIndex = 15
        '
        'Send_Btn
        '
        Me.Send_Btn.Location = New System.Drawing.Point(260, 295)
        Me.Send_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Send_Btn.Text = "Send"
        Me.Send_Btn.UseVisualStyleBackColor = True
        Me.Send_Btn.Name = "Send_Btn"
        Me.Send_Btn.TabIndex = 16
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(341, 295)
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.TabIndex = 17
        '
        'MailObsFileForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(430, 330)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Send_Btn)
        Me.Controls.Add(Me.Status_Lbl)
        Me.Controls.Add(Me.MarkAsMailed_CB)
        Me.Controls.Add(Me.Body_TB)
        Me.Controls.Add(Me.Body_Lbl)
        Me.Controls.Add(Me.Subject_TB)
        Me.Controls.Add(Me.Subject_Lbl)
        Me.Controls.Add(Me.Recipient3_TB)
        Me.Controls.Add(Me.Recipient3_CB)
        Me.Controls.Add(Me.Recipient2_TB)
        Me.Controls.Add(Me.Recipient2_CB)
        Me.Controls.Add(Me.Recipient1_TB)
        Me.Controls.Add(Me.Recipient1_CB)
        Me.Controls.Add(Me.Recipients_Lbl)
        Me.Controls.Add(Me.Browse_Btn)
        Me.Controls.Add(Me.File_TB)
        Me.Controls.Add(Me.File_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MailObsFileForm"
        Me.Text = "Mail observations file"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents File_Lbl As Label
    Friend WithEvents File_TB As TextBox
    Friend WithEvents Browse_Btn As Button
    Friend WithEvents Recipients_Lbl As Label
    Friend WithEvents Recipient1_CB As CheckBox
    Friend WithEvents Recipient1_TB As TextBox
    Friend WithEvents Recipient2_CB As CheckBox
    Friend WithEvents Recipient2_TB As TextBox
    Friend WithEvents Recipient3_CB As CheckBox
    Friend WithEvents Recipient3_TB As TextBox
    Friend WithEvents Subject_Lbl As Label
    Friend WithEvents Subject_TB As TextBox
    Friend WithEvents Body_Lbl As Label
    Friend WithEvents Body_TB As TextBox
    Friend WithEvents MarkAsMailed_CB As CheckBox
    Friend WithEvents Status_Lbl As Label
    Friend WithEvents Send_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
