<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StickyNoteSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StickyNoteSettingsForm))
        Me.FontSelect_Btn = New System.Windows.Forms.Button()
        Me.Color1a_PB = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Color5b_PB = New System.Windows.Forms.PictureBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Color5a_PB = New System.Windows.Forms.PictureBox()
        Me.Color4b_PB = New System.Windows.Forms.PictureBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Color4a_PB = New System.Windows.Forms.PictureBox()
        Me.Color3b_PB = New System.Windows.Forms.PictureBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Color3a_PB = New System.Windows.Forms.PictureBox()
        Me.Color2b_PB = New System.Windows.Forms.PictureBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Color2a_PB = New System.Windows.Forms.PictureBox()
        Me.Color1b_PB = New System.Windows.Forms.PictureBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        CType(Me.Color1a_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Color5b_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color5a_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color4b_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color4a_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color3b_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color3a_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color2b_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color2a_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Color1b_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FontSelect_Btn
        '
        Me.FontSelect_Btn.Location = New System.Drawing.Point(206, 16)
        Me.FontSelect_Btn.Name = "FontSelect_Btn"
        Me.FontSelect_Btn.Size = New System.Drawing.Size(75, 23)
        Me.FontSelect_Btn.TabIndex = 0
        Me.FontSelect_Btn.Text = "Select Font"
        Me.FontSelect_Btn.UseVisualStyleBackColor = True
        '
        'Color1a_PB
        '
        Me.Color1a_PB.Location = New System.Drawing.Point(34, 19)
        Me.Color1a_PB.Name = "Color1a_PB"
        Me.Color1a_PB.Size = New System.Drawing.Size(25, 16)
        Me.Color1a_PB.TabIndex = 1
        Me.Color1a_PB.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Font:"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(14, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Color5b_PB)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.Color5a_PB)
        Me.GroupBox1.Controls.Add(Me.Color4b_PB)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.Color4a_PB)
        Me.GroupBox1.Controls.Add(Me.Color3b_PB)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.Color3a_PB)
        Me.GroupBox1.Controls.Add(Me.Color2b_PB)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.Color2a_PB)
        Me.GroupBox1.Controls.Add(Me.Color1b_PB)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.Color1a_PB)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(147, 135)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Color Scheme:"
        '
        'Color5b_PB
        '
        Me.Color5b_PB.Location = New System.Drawing.Point(65, 109)
        Me.Color5b_PB.Name = "Color5b_PB"
        Me.Color5b_PB.Size = New System.Drawing.Size(63, 16)
        Me.Color5b_PB.TabIndex = 16
        Me.Color5b_PB.TabStop = False
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(14, 110)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton5.TabIndex = 15
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Color5a_PB
        '
        Me.Color5a_PB.Location = New System.Drawing.Point(34, 109)
        Me.Color5a_PB.Name = "Color5a_PB"
        Me.Color5a_PB.Size = New System.Drawing.Size(25, 16)
        Me.Color5a_PB.TabIndex = 14
        Me.Color5a_PB.TabStop = False
        '
        'Color4b_PB
        '
        Me.Color4b_PB.Location = New System.Drawing.Point(65, 87)
        Me.Color4b_PB.Name = "Color4b_PB"
        Me.Color4b_PB.Size = New System.Drawing.Size(63, 16)
        Me.Color4b_PB.TabIndex = 13
        Me.Color4b_PB.TabStop = False
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(14, 88)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton4.TabIndex = 12
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Color4a_PB
        '
        Me.Color4a_PB.Location = New System.Drawing.Point(34, 87)
        Me.Color4a_PB.Name = "Color4a_PB"
        Me.Color4a_PB.Size = New System.Drawing.Size(25, 16)
        Me.Color4a_PB.TabIndex = 11
        Me.Color4a_PB.TabStop = False
        '
        'Color3b_PB
        '
        Me.Color3b_PB.Location = New System.Drawing.Point(65, 65)
        Me.Color3b_PB.Name = "Color3b_PB"
        Me.Color3b_PB.Size = New System.Drawing.Size(63, 16)
        Me.Color3b_PB.TabIndex = 10
        Me.Color3b_PB.TabStop = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(14, 66)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton3.TabIndex = 9
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Color3a_PB
        '
        Me.Color3a_PB.Location = New System.Drawing.Point(34, 65)
        Me.Color3a_PB.Name = "Color3a_PB"
        Me.Color3a_PB.Size = New System.Drawing.Size(25, 16)
        Me.Color3a_PB.TabIndex = 8
        Me.Color3a_PB.TabStop = False
        '
        'Color2b_PB
        '
        Me.Color2b_PB.Location = New System.Drawing.Point(65, 43)
        Me.Color2b_PB.Name = "Color2b_PB"
        Me.Color2b_PB.Size = New System.Drawing.Size(63, 16)
        Me.Color2b_PB.TabIndex = 7
        Me.Color2b_PB.TabStop = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(14, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Color2a_PB
        '
        Me.Color2a_PB.Location = New System.Drawing.Point(34, 43)
        Me.Color2a_PB.Name = "Color2a_PB"
        Me.Color2a_PB.Size = New System.Drawing.Size(25, 16)
        Me.Color2a_PB.TabIndex = 5
        Me.Color2a_PB.TabStop = False
        '
        'Color1b_PB
        '
        Me.Color1b_PB.Location = New System.Drawing.Point(65, 19)
        Me.Color1b_PB.Name = "Color1b_PB"
        Me.Color1b_PB.Size = New System.Drawing.Size(63, 16)
        Me.Color1b_PB.TabIndex = 4
        Me.Color1b_PB.TabStop = False
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(12, 153)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 6
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(109, 153)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 7
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(206, 153)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 8
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'StickyNoteSettingsForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(299, 185)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FontSelect_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StickyNoteSettingsForm"
        Me.Text = "StickyNote Settings"
        CType(Me.Color1a_PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Color5b_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color5a_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color4b_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color4a_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color3b_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color3a_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color2b_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color2a_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Color1b_PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FontSelect_Btn As System.Windows.Forms.Button
    Friend WithEvents Color1a_PB As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Color2b_PB As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Color2a_PB As System.Windows.Forms.PictureBox
    Friend WithEvents Color1b_PB As System.Windows.Forms.PictureBox
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Apply_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
    Friend WithEvents Color5b_PB As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Color5a_PB As System.Windows.Forms.PictureBox
    Friend WithEvents Color4b_PB As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Color4a_PB As System.Windows.Forms.PictureBox
    Friend WithEvents Color3b_PB As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Color3a_PB As System.Windows.Forms.PictureBox
End Class
