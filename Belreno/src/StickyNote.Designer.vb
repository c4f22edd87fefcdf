<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StickyNote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StickyNote))
        Me.SN_RichTB = New System.Windows.Forms.RichTextBox()
        Me.SN_Pnl = New System.Windows.Forms.Panel()
        Me.SN_Minimize_PB = New System.Windows.Forms.PictureBox()
        Me.SN_Settings_PB = New System.Windows.Forms.PictureBox()
        Me.SN_Title_Lbl = New System.Windows.Forms.Label()
        Me.SN_Trash_PB = New System.Windows.Forms.PictureBox()
        Me.SN_Pnl.SuspendLayout()
        CType(Me.SN_Minimize_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SN_Settings_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SN_Trash_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SN_RichTB
        '
        Me.SN_RichTB.BackColor = System.Drawing.SystemColors.Highlight
        Me.SN_RichTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SN_RichTB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SN_RichTB.Font = New System.Drawing.Font(My.Resources.FontName, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SN_RichTB.Location = New System.Drawing.Point(0, 27)
        Me.SN_RichTB.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SN_RichTB.Name = My.Resources.Name_SN_RichTB
        Me.SN_RichTB.Size = New System.Drawing.Size(543, 246)
        Me.SN_RichTB.TabIndex = 0
        Me.SN_RichTB.Text = ""
        '
        'SN_Pnl
        '
        Me.SN_Pnl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.SN_Pnl.Controls.Add(Me.SN_Minimize_PB)
        Me.SN_Pnl.Controls.Add(Me.SN_Settings_PB)
        Me.SN_Pnl.Controls.Add(Me.SN_Title_Lbl)
        Me.SN_Pnl.Controls.Add(Me.SN_Trash_PB)
        Me.SN_Pnl.Location = New System.Drawing.Point(0, 0)
        Me.SN_Pnl.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SN_Pnl.Name = My.Resources.Name_SN_Pnl
        Me.SN_Pnl.Size = New System.Drawing.Size(548, 32)
        Me.SN_Pnl.TabIndex = 1
        '
        'SN_Minimize_PB
        '
        Me.SN_Minimize_PB.Image = My.Resources.Resources.Minus
        Me.SN_Minimize_PB.Location = New System.Drawing.Point(447, 5)
        Me.SN_Minimize_PB.Name = My.Resources.Name_SN_Minimize_PB
        Me.SN_Minimize_PB.Size = New System.Drawing.Size(18, 18)
        Me.SN_Minimize_PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SN_Minimize_PB.TabIndex = 4
        Me.SN_Minimize_PB.TabStop = False
        '
        'SN_Settings_PB
        '
        Me.SN_Settings_PB.Image = My.Resources.Resources.Settings
        Me.SN_Settings_PB.Location = New System.Drawing.Point(479, 5)
        Me.SN_Settings_PB.Name = My.Resources.Name_SN_Settings_PB
        Me.SN_Settings_PB.Size = New System.Drawing.Size(18, 18)
        Me.SN_Settings_PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SN_Settings_PB.TabIndex = 5
        Me.SN_Settings_PB.TabStop = False
        '
        'SN_Title_Lbl
        '
        Me.SN_Title_Lbl.AutoSize = True
        Me.SN_Title_Lbl.Font = New System.Drawing.Font(My.Resources.FontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SN_Title_Lbl.Location = New System.Drawing.Point(6, 6)
        Me.SN_Title_Lbl.Name = My.Resources.Name_SN_Title_Lbl
        Me.SN_Title_Lbl.Size = New System.Drawing.Size(136, 15)
        Me.SN_Title_Lbl.TabIndex = 6
        Me.SN_Title_Lbl.Text = My.Resources.String5
        '
        'SN_Trash_PB
        '
        Me.SN_Trash_PB.Image = My.Resources.Resources.Trash
        Me.SN_Trash_PB.Location = New System.Drawing.Point(511, 5)
        Me.SN_Trash_PB.Name = My.Resources.Name_SN_Trash_PB
        Me.SN_Trash_PB.Size = New System.Drawing.Size(18, 18)
        Me.SN_Trash_PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SN_Trash_PB.TabIndex = 3
        Me.SN_Trash_PB.TabStop = False
        '
        'StickyNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.SN_RichTB)
        Me.Controls.Add(Me.SN_Pnl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject(My.Resources.Name_StickyNote_Icon), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.Resources.Name_StickyNote
        Me.Text = My.Resources.String4
        Me.SN_Pnl.ResumeLayout(False)
        Me.SN_Pnl.PerformLayout()
        CType(Me.SN_Minimize_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SN_Settings_PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SN_Trash_PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SN_RichTB As RichTextBox
    Friend WithEvents SN_Pnl As Panel
    Friend WithEvents SN_Minimize_PB As PictureBox
    Friend WithEvents SN_Settings_PB As PictureBox
    Friend WithEvents SN_Title_Lbl As Label
    Friend WithEvents SN_Trash_PB As PictureBox
End Class
