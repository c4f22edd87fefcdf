<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhaseWinTextualViewForm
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
        Me.Points_TB = New System.Windows.Forms.TextBox()
        Me.Copy_Btn = New System.Windows.Forms.Button()
        Me.Save_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Points_TB
        '
        Me.Points_TB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Points_TB.BackColor = System.Drawing.SystemColors.Window
        Me.Points_TB.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.Points_TB.Location = New System.Drawing.Point(0, 0)
        Me.Points_TB.Multiline = True
        Me.Points_TB.Name = "Points_TB"
        Me.Points_TB.ReadOnly = True
        Me.Points_TB.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Points_TB.Size = New System.Drawing.Size(360, 420)
        Me.Points_TB.TabIndex = 3
        Me.Points_TB.WordWrap = False
        '
        'Copy_Btn
        '
        Me.Copy_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Copy_Btn.Location = New System.Drawing.Point(8, 428)
        Me.Copy_Btn.Name = "Copy_Btn"
        Me.Copy_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Copy_Btn.TabIndex = 0
        Me.Copy_Btn.Text = "Copy"
        Me.Copy_Btn.UseVisualStyleBackColor = True
        '
        'Save_Btn
        '
        Me.Save_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Save_Btn.Location = New System.Drawing.Point(89, 428)
        Me.Save_Btn.Name = "Save_Btn"
        Me.Save_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Save_Btn.TabIndex = 1
        Me.Save_Btn.Text = "Save..."
        Me.Save_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_Btn.Location = New System.Drawing.Point(277, 428)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 2
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'PhaseWinTextualViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 459)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Save_Btn)
        Me.Controls.Add(Me.Copy_Btn)
        Me.Controls.Add(Me.Points_TB)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(280, 200)
        Me.Name = "PhaseWinTextualViewForm"
        Me.Text = "Textual view"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Points_TB As TextBox
    Friend WithEvents Copy_Btn As Button
    Friend WithEvents Save_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
