<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UndoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UndoForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Yes_Btn = New System.Windows.Forms.Button()
        Me.DoNotShowAgain_CB = New System.Windows.Forms.CheckBox()
        Me.No_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Do you really want to undo this?"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "You might want to redo it!"
        '
        'Yes_Btn
        '
        Me.Yes_Btn.Location = New System.Drawing.Point(16, 60)
        Me.Yes_Btn.Name = "Yes_Btn"
        Me.Yes_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Yes_Btn.TabIndex = 2
        Me.Yes_Btn.Text = "Yes. Undo!"
        Me.Yes_Btn.UseVisualStyleBackColor = True
        '
        'DoNotShowAgain_CB
        '
        Me.DoNotShowAgain_CB.AutoSize = True
        Me.DoNotShowAgain_CB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DoNotShowAgain_CB.Location = New System.Drawing.Point(16, 99)
        Me.DoNotShowAgain_CB.Name = "DoNotShowAgain_CB"
        Me.DoNotShowAgain_CB.Size = New System.Drawing.Size(188, 17)
        Me.DoNotShowAgain_CB.TabIndex = 3
        Me.DoNotShowAgain_CB.Text = "Do not show this message again"
        Me.DoNotShowAgain_CB.UseVisualStyleBackColor = True
        '
        'No_Btn
        '
        Me.No_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.No_Btn.Location = New System.Drawing.Point(120, 60)
        Me.No_Btn.Name = "No_Btn"
        Me.No_Btn.Size = New System.Drawing.Size(75, 23)
        Me.No_Btn.TabIndex = 4
        Me.No_Btn.Text = "!DON'T Do IT!"
        Me.No_Btn.UseVisualStyleBackColor = True
        '
        'UndoForm
        '
        Me.AcceptButton = Me.Yes_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.No_Btn
        Me.ClientSize = New System.Drawing.Size(212, 121)
        Me.Controls.Add(Me.No_Btn)
        Me.Controls.Add(Me.DoNotShowAgain_CB)
        Me.Controls.Add(Me.Yes_Btn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UndoForm"
        Me.Text = "UNDO Warning"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Yes_Btn As Button
    Friend WithEvents DoNotShowAgain_CB As CheckBox
    Friend WithEvents No_Btn As Button
End Class
