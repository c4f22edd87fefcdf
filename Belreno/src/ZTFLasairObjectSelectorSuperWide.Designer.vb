<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZTFLasairObjectSelectorSuperWide
    Inherits ZTFLasairObjectSelector

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ObjectNames_CB
        '
        Me.ObjectNames_CB.Size = New System.Drawing.Size(676, 21)
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(532, 48)
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(613, 48)
        '
        'ZTFLasairObjectSelectorSuperWide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 83)
        Me.Name = "ZTFLasairObjectSelectorSuperWide"
        Me.ResumeLayout(False)

    End Sub

End Class
