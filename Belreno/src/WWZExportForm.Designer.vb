<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WWZExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WWZExportForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Export_Btn = New System.Windows.Forms.Button()
        Me.WWZOutputFolder_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Select_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(633, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "One or two tslist(s) will be created in your chosen folder. (A #.bbs file can be " &
    "created using the tslist to WWZ option.)"
        '
        'Export_Btn
        '
        Me.Export_Btn.Location = New System.Drawing.Point(93, 234)
        Me.Export_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Export_Btn.Name = "Export_Btn"
        Me.Export_Btn.Size = New System.Drawing.Size(152, 45)
        Me.Export_Btn.TabIndex = 1
        Me.Export_Btn.Text = "Export WWZ"
        Me.Export_Btn.UseVisualStyleBackColor = True
        '
        'WWZOutputFolder_TB
        '
        Me.WWZOutputFolder_TB.Location = New System.Drawing.Point(212, 168)
        Me.WWZOutputFolder_TB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.WWZOutputFolder_TB.Name = "WWZOutputFolder_TB"
        Me.WWZOutputFolder_TB.ReadOnly = True
        Me.WWZOutputFolder_TB.Size = New System.Drawing.Size(554, 26)
        Me.WWZOutputFolder_TB.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 54)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(728, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "tslist files will calculate the Time, Period, Frequency, WWZ, SemiAmpl, MeanMag, " &
    "and EffNbr"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 80)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(431, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "One tslist will have what you see in your WWZ plot window."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 120)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(553, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "The other tslist will only display the MAXIMUM WWZ for each time interval."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 172)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Output Folder:"
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(490, 234)
        Me.Cancel_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(152, 45)
        Me.Cancel_Btn.TabIndex = 7
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Select_Btn
        '
        Me.Select_Btn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Select_Btn.Location = New System.Drawing.Point(134, 166)
        Me.Select_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Select_Btn.Name = "Select_Btn"
        Me.Select_Btn.Size = New System.Drawing.Size(69, 31)
        Me.Select_Btn.TabIndex = 8
        Me.Select_Btn.Text = "Select"
        Me.Select_Btn.UseVisualStyleBackColor = True
        '
        'WWZExportForm
        '
        Me.AcceptButton = Me.Export_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(789, 297)
        Me.Controls.Add(Me.Select_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.WWZOutputFolder_TB)
        Me.Controls.Add(Me.Export_Btn)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WWZExportForm"
        Me.Text = "WWZExportForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Export_Btn As Button
    Friend WithEvents WWZOutputFolder_TB As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Cancel_Btn As Button
    Friend WithEvents Select_Btn As Button
End Class
