<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TESSSectorForm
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
        Me.Info_Lbl = New System.Windows.Forms.Label()
        Me.Sectors_LV = New System.Windows.Forms.ListView()
        Me.Sector_CH = New System.Windows.Forms.ColumnHeader()
        Me.Targets120_CH = New System.Windows.Forms.ColumnHeader()
        Me.Targets20_CH = New System.Windows.Forms.ColumnHeader()
        Me.Status_Lbl = New System.Windows.Forms.Label()
        Me.Update_Btn = New System.Windows.Forms.Button()
        Me.Stop_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Info_Lbl
        '
        Me.Info_Lbl.AutoEllipsis = True
        Me.Info_Lbl.Location = New System.Drawing.Point(12, 9)
        Me.Info_Lbl.Name = "Info_Lbl"
        Me.Info_Lbl.Size = New System.Drawing.Size(336, 13)
        Me.Info_Lbl.TabIndex = 0
        '
        'Sectors_LV
        '
        Me.Sectors_LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Sector_CH, Me.Targets120_CH, Me.Targets20_CH})
        Me.Sectors_LV.FullRowSelect = True
        Me.Sectors_LV.HideSelection = False
        Me.Sectors_LV.Location = New System.Drawing.Point(15, 28)
        Me.Sectors_LV.Name = "Sectors_LV"
        Me.Sectors_LV.Size = New System.Drawing.Size(333, 220)
        Me.Sectors_LV.TabIndex = 1
        Me.Sectors_LV.UseCompatibleStateImageBehavior = False
        Me.Sectors_LV.View = System.Windows.Forms.View.Details
        '
        'Sector_CH
        '
        Me.Sector_CH.Text = "Sector"
        Me.Sector_CH.Width = 80
        '
        'Targets120_CH
        '
        Me.Targets120_CH.Text = "Targets (120 s)"
        Me.Targets120_CH.Width = 115
        '
        'Targets20_CH
        '
        Me.Targets20_CH.Text = "Targets (20 s)"
        Me.Targets20_CH.Width = 115
        '
        'Status_Lbl
        '
        Me.Status_Lbl.AutoEllipsis = True
        Me.Status_Lbl.Location = New System.Drawing.Point(12, 256)
        Me.Status_Lbl.Name = "Status_Lbl"
        Me.Status_Lbl.Size = New System.Drawing.Size(336, 13)
        Me.Status_Lbl.TabIndex = 2
        '
        'Update_Btn
        '
        Me.Update_Btn.Location = New System.Drawing.Point(15, 278)
        Me.Update_Btn.Name = "Update_Btn"
        Me.Update_Btn.Size = New System.Drawing.Size(100, 23)
        Me.Update_Btn.TabIndex = 3
        Me.Update_Btn.Text = "Update cache"
        Me.Update_Btn.UseVisualStyleBackColor = True
        '
        'Stop_Btn
        '
        Me.Stop_Btn.Location = New System.Drawing.Point(121, 278)
        Me.Stop_Btn.Name = "Stop_Btn"
        Me.Stop_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Stop_Btn.TabIndex = 4
        Me.Stop_Btn.Text = "Stop"
        Me.Stop_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(273, 278)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 5
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'TESSSectorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(360, 313)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Stop_Btn)
        Me.Controls.Add(Me.Update_Btn)
        Me.Controls.Add(Me.Status_Lbl)
        Me.Controls.Add(Me.Sectors_LV)
        Me.Controls.Add(Me.Info_Lbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TESSSectorForm"
        Me.Text = "TESS sector cache"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Info_Lbl As Label
    Friend WithEvents Sectors_LV As ListView
    Friend WithEvents Sector_CH As ColumnHeader
    Friend WithEvents Targets120_CH As ColumnHeader
    Friend WithEvents Targets20_CH As ColumnHeader
    Friend WithEvents Status_Lbl As Label
    Friend WithEvents Update_Btn As Button
    Friend WithEvents Stop_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
