<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_TESSDatasetSelector
    Inherits SurveyLcgForm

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
        Me.Datasets_Lbl = New System.Windows.Forms.Label()
        Me.Datasets_CLB = New System.Windows.Forms.CheckedListBox()
        Me.Load_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Datasets_Lbl
        '
        Me.Datasets_Lbl.AutoSize = True
        Me.Datasets_Lbl.Location = New System.Drawing.Point(9, 9)
        Me.Datasets_Lbl.Name = "Datasets_Lbl"
        Me.Datasets_Lbl.Size = New System.Drawing.Size(290, 13)
        Me.Datasets_Lbl.TabIndex = 0
        Me.Datasets_Lbl.Text = "Light curves to show (unchecked ones are removed):"
        '
        'Datasets_CLB
        '
        Me.Datasets_CLB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Datasets_CLB.CheckOnClick = True
        Me.Datasets_CLB.FormattingEnabled = True
        Me.Datasets_CLB.Location = New System.Drawing.Point(12, 28)
        Me.Datasets_CLB.Name = "Datasets_CLB"
        Me.Datasets_CLB.Size = New System.Drawing.Size(396, 199)
        Me.Datasets_CLB.TabIndex = 1
        '
        'Load_Btn
        '
        Me.Load_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Load_Btn.Location = New System.Drawing.Point(252, 237)
        Me.Load_Btn.Name = "Load_Btn"
        Me.Load_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Load_Btn.TabIndex = 2
        Me.Load_Btn.Text = "Load"
        Me.Load_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Btn.Location = New System.Drawing.Point(333, 237)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 3
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Form_TESSDatasetSelector
        '
        Me.AcceptButton = Me.Load_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(420, 272)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Load_Btn)
        Me.Controls.Add(Me.Datasets_CLB)
        Me.Controls.Add(Me.Datasets_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Name = "Form_TESSDatasetSelector"
        Me.Text = "TESS light curves"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Datasets_Lbl As Label
    Friend WithEvents Datasets_CLB As CheckedListBox
    Friend WithEvents Load_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
