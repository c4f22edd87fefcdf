<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.User_Lbl = New System.Windows.Forms.Label()
        Me.Organization_Lbl = New System.Windows.Forms.Label()
        Me.Version_Lbl = New System.Windows.Forms.Label()
        Me.Copyright_Lbl = New System.Windows.Forms.Label()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Registration_Lbl = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'User_Lbl
        '
        Me.User_Lbl.AutoSize = True
        Me.User_Lbl.Font = New System.Drawing.Font(My.Resources.Strings.DefaultFont, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.User_Lbl.Location = New System.Drawing.Point(41, 272)
        Me.User_Lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.User_Lbl.Name = My.Resources.Strings.Str5
        Me.User_Lbl.Size = New System.Drawing.Size(217, 17)
        Me.User_Lbl.TabIndex = 1
        Me.User_Lbl.Text = My.Resources.Strings.Str6
        '
        'Organization_Lbl
        '
        Me.Organization_Lbl.AutoSize = True
        Me.Organization_Lbl.Font = New System.Drawing.Font(My.Resources.Strings.Str372, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Organization_Lbl.Location = New System.Drawing.Point(41, 288)
        Me.Organization_Lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Organization_Lbl.Name = My.Resources.Strings.Str374
        Me.Organization_Lbl.Size = New System.Drawing.Size(231, 17)
        Me.Organization_Lbl.TabIndex = 2
        Me.Organization_Lbl.Text = My.Resources.Strings.Str376
        '
        'Version_Lbl
        '
        Me.Version_Lbl.AutoSize = True
        Me.Version_Lbl.Font = New System.Drawing.Font(My.Resources.Strings.Str378, 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version_Lbl.Location = New System.Drawing.Point(107, 120)
        Me.Version_Lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Version_Lbl.Name = My.Resources.Strings.Str380
        Me.Version_Lbl.Size = New System.Drawing.Size(33, 18)
        Me.Version_Lbl.TabIndex = 3
        Me.Version_Lbl.Text = My.Resources.Strings.Str382
        '
        'Copyright_Lbl
        '
        Me.Copyright_Lbl.AutoSize = True
        Me.Copyright_Lbl.Font = New System.Drawing.Font(My.Resources.Strings.Str384, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copyright_Lbl.Location = New System.Drawing.Point(12, 144)
        Me.Copyright_Lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Copyright_Lbl.Name = My.Resources.Strings.Str386
        Me.Copyright_Lbl.Size = New System.Drawing.Size(293, 17)
        Me.Copyright_Lbl.TabIndex = 4
        Me.Copyright_Lbl.Text = My.Resources.Strings.Str388
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(308, 279)
        Me.Close_Btn.Name = My.Resources.Strings.Str390
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 5
        Me.Close_Btn.Text = My.Resources.Strings.Str392
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Registration_Lbl
        '
        Me.Registration_Lbl.AutoSize = True
        Me.Registration_Lbl.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Registration_Lbl.Font = New System.Drawing.Font(My.Resources.Strings.Str408, 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Registration_Lbl.Location = New System.Drawing.Point(12, 309)
        Me.Registration_Lbl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Registration_Lbl.Name = My.Resources.Strings.Str410
        Me.Registration_Lbl.Size = New System.Drawing.Size(215, 17)
        Me.Registration_Lbl.TabIndex = 6
        Me.Registration_Lbl.Text = My.Resources.Strings.HYT_Str412u
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(411, 335)
        Me.Controls.Add(Me.Registration_Lbl)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Copyright_Lbl)
        Me.Controls.Add(Me.Version_Lbl)
        Me.Controls.Add(Me.Organization_Lbl)
        Me.Controls.Add(Me.User_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.Resources.Strings.Str444
        Me.Text = My.Resources.Strings.Str446
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents User_Lbl As System.Windows.Forms.Label
    Friend WithEvents Organization_Lbl As System.Windows.Forms.Label
    Friend WithEvents Version_Lbl As System.Windows.Forms.Label
    Friend WithEvents Copyright_Lbl As System.Windows.Forms.Label
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
    Friend WithEvents Registration_Lbl As System.Windows.Forms.Label
End Class
