<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerWinExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PerWinExportForm))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Delimiter_CB = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExportFileNameSelector_Btn = New System.Windows.Forms.Button()
        Me.ExportFileName_TB = New System.Windows.Forms.TextBox()
        Me.Export_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Separator"
        '
        'Delimiter_CB
        '
        Me.Delimiter_CB.FormattingEnabled = True
        Me.Delimiter_CB.Items.AddRange(New Object() {"TAB", "Space", "Comma", "Semicolon"})
        Me.Delimiter_CB.Location = New System.Drawing.Point(121, 22)
        Me.Delimiter_CB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Delimiter_CB.Name = "Delimiter_CB"
        Me.Delimiter_CB.Size = New System.Drawing.Size(118, 28)
        Me.Delimiter_CB.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "File Name:"
        '
        'ExportFileNameSelector_Btn
        '
        Me.ExportFileNameSelector_Btn.Location = New System.Drawing.Point(619, 70)
        Me.ExportFileNameSelector_Btn.Name = "ExportFileNameSelector_Btn"
        Me.ExportFileNameSelector_Btn.Size = New System.Drawing.Size(75, 32)
        Me.ExportFileNameSelector_Btn.TabIndex = 7
        Me.ExportFileNameSelector_Btn.Text = "File ..."
        Me.ExportFileNameSelector_Btn.UseVisualStyleBackColor = True
        '
        'ExportFileName_TB
        '
        Me.ExportFileName_TB.Location = New System.Drawing.Point(122, 73)
        Me.ExportFileName_TB.Name = "ExportFileName_TB"
        Me.ExportFileName_TB.Size = New System.Drawing.Size(472, 26)
        Me.ExportFileName_TB.TabIndex = 6
        '
        'Export_Btn
        '
        Me.Export_Btn.Location = New System.Drawing.Point(286, 124)
        Me.Export_Btn.Name = "Export_Btn"
        Me.Export_Btn.Size = New System.Drawing.Size(122, 42)
        Me.Export_Btn.TabIndex = 28
        Me.Export_Btn.Text = "Export"
        Me.Export_Btn.UseVisualStyleBackColor = True
        '
        'PerWinExportForm
        '
        Me.AcceptButton = Me.Export_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 177)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ExportFileNameSelector_Btn)
        Me.Controls.Add(Me.ExportFileName_TB)
        Me.Controls.Add(Me.Delimiter_CB)
        Me.Controls.Add(Me.Export_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PerWinExportForm"
        Me.Text = "Export Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Delimiter_CB As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ExportFileNameSelector_Btn As Button
    Friend WithEvents ExportFileName_TB As TextBox
    Friend WithEvents Export_Btn As Button
End Class
