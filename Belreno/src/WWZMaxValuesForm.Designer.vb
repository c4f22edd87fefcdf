<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WWZMaxValuesForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(WWZMaxValuesForm))
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.ShowHidePhaseWin_Btn = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(319, 339)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(128, 26)
        Me.Close_Btn.TabIndex = 5
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'ShowHidePhaseWin_Btn
        '
        Me.ShowHidePhaseWin_Btn.Location = New System.Drawing.Point(106, 339)
        Me.ShowHidePhaseWin_Btn.Name = "ShowHidePhaseWin_Btn"
        Me.ShowHidePhaseWin_Btn.Size = New System.Drawing.Size(128, 26)
        Me.ShowHidePhaseWin_Btn.TabIndex = 4
        Me.ShowHidePhaseWin_Btn.Text = "Show/Hide Phase-Diagram"
        Me.ShowHidePhaseWin_Btn.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Location = New System.Drawing.Point(2, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(571, 322)
        Me.DGV.TabIndex = 3
        '
        'WWZMaxValuesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 378)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.ShowHidePhaseWin_Btn)
        Me.Controls.Add(Me.DGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WWZMaxValuesForm"
        Me.Text = "WWZ Best-Fit Values"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Close_Btn As Button
    Friend WithEvents ShowHidePhaseWin_Btn As Button
    Friend WithEvents DGV As DataGridView
End Class
