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
        'ZTFLasairObjectSelectorSuperWide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 83)
        Me.Name = "ZTFLasairObjectSelectorSuperWide"
        Me.ResumeLayout(False)

    End Sub

End Class
