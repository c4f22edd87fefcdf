<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreWhiteningForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreWhiteningForm))
        Me.Freq_GB = New System.Windows.Forms.GroupBox()
        Me.Resolution_TB = New System.Windows.Forms.TextBox()
        Me.End_TB = New System.Windows.Forms.TextBox()
        Me.Start_TB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.WhiteningFreq_TB = New System.Windows.Forms.TextBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Freq_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Freq_GB
        '
        Me.Freq_GB.Controls.Add(Me.Resolution_TB)
        Me.Freq_GB.Controls.Add(Me.End_TB)
        Me.Freq_GB.Controls.Add(Me.Start_TB)
        Me.Freq_GB.Controls.Add(Me.Label3)
        Me.Freq_GB.Controls.Add(Me.Label2)
        Me.Freq_GB.Controls.Add(Me.Label1)
        Me.Freq_GB.Location = New System.Drawing.Point(12, 12)
        Me.Freq_GB.Name = "Freq_GB"
        Me.Freq_GB.Size = New System.Drawing.Size(262, 101)
        Me.Freq_GB.TabIndex = 0
        Me.Freq_GB.TabStop = False
        Me.Freq_GB.Text = "Period"
        '
        'Resolution_TB
        '
        Me.Resolution_TB.Location = New System.Drawing.Point(85, 71)
        Me.Resolution_TB.Name = "Resolution_TB"
        Me.Resolution_TB.Size = New System.Drawing.Size(80, 20)
        Me.Resolution_TB.TabIndex = 5
        '
        'End_TB
        '
        Me.End_TB.Location = New System.Drawing.Point(85, 47)
        Me.End_TB.Name = "End_TB"
        Me.End_TB.Size = New System.Drawing.Size(80, 20)
        Me.End_TB.TabIndex = 4
        '
        'Start_TB
        '
        Me.Start_TB.Location = New System.Drawing.Point(85, 23)
        Me.Start_TB.Name = "Start_TB"
        Me.Start_TB.Size = New System.Drawing.Size(80, 20)
        Me.Start_TB.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Resolution"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "End:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Start:"
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Location = New System.Drawing.Point(21, 125)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(174, 13)
        Me.FrequencyLabel.TabIndex = 6
        Me.FrequencyLabel.Text = "Period / Frequency to be whitened"
        '
        'WhiteningFreq_TB
        '
        Me.WhiteningFreq_TB.Location = New System.Drawing.Point(195, 122)
        Me.WhiteningFreq_TB.Name = "WhiteningFreq_TB"
        Me.WhiteningFreq_TB.Size = New System.Drawing.Size(80, 20)
        Me.WhiteningFreq_TB.TabIndex = 6
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(32, 160)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(81, 22)
        Me.OK_Btn.TabIndex = 7
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(159, 160)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(81, 22)
        Me.Cancel_Btn.TabIndex = 8
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'PreWhiteningForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(283, 189)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.WhiteningFreq_TB)
        Me.Controls.Add(Me.FrequencyLabel)
        Me.Controls.Add(Me.Freq_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PreWhiteningForm"
        Me.Text = "Initial Frequencies"
        Me.Freq_GB.ResumeLayout(False)
        Me.Freq_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Freq_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Resolution_TB As System.Windows.Forms.TextBox
    Friend WithEvents End_TB As System.Windows.Forms.TextBox
    Friend WithEvents Start_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents WhiteningFreq_TB As System.Windows.Forms.TextBox
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button

End Class
