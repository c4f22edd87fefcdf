<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CLEANestWBForm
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
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.AddCursor_Btn = New System.Windows.Forms.Button()
        Me.Remove_Btn = New System.Windows.Forms.Button()
        Me.Refine_Btn = New System.Windows.Forms.Button()
        Me.NextFreq_Btn = New System.Windows.Forms.Button()
        Me.Fit_Btn = New System.Windows.Forms.Button()
        Me.Residuals_Btn = New System.Windows.Forms.Button()
        Me.Export_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.Plot_Chart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Plot_Chart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.RowHeadersVisible = False
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.MultiSelect = False
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.Location = New System.Drawing.Point(8, 8)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(544, 150)
        Me.DGV.TabIndex = 0
        '
        'AddCursor_Btn
        '
        Me.AddCursor_Btn.Location = New System.Drawing.Point(8, 164)
        Me.AddCursor_Btn.Name = "AddCursor_Btn"
        Me.AddCursor_Btn.Size = New System.Drawing.Size(100, 23)
        Me.AddCursor_Btn.TabIndex = 1
        Me.AddCursor_Btn.Text = "Add cursor"
        Me.AddCursor_Btn.UseVisualStyleBackColor = True
        '
        'Remove_Btn
        '
        Me.Remove_Btn.Location = New System.Drawing.Point(112, 164)
        Me.Remove_Btn.Name = "Remove_Btn"
        Me.Remove_Btn.Size = New System.Drawing.Size(70, 23)
        Me.Remove_Btn.TabIndex = 2
        Me.Remove_Btn.Text = "Remove"
        Me.Remove_Btn.UseVisualStyleBackColor = True
        '
        'Refine_Btn
        '
        Me.Refine_Btn.Location = New System.Drawing.Point(186, 164)
        Me.Refine_Btn.Name = "Refine_Btn"
        Me.Refine_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Refine_Btn.TabIndex = 3
        Me.Refine_Btn.Text = "CLEANest"
        Me.Refine_Btn.UseVisualStyleBackColor = True
        '
        'NextFreq_Btn
        '
        Me.NextFreq_Btn.Location = New System.Drawing.Point(270, 164)
        Me.NextFreq_Btn.Name = "NextFreq_Btn"
        Me.NextFreq_Btn.Size = New System.Drawing.Size(110, 23)
        Me.NextFreq_Btn.TabIndex = 4
        Me.NextFreq_Btn.Text = "Next frequency"
        Me.NextFreq_Btn.UseVisualStyleBackColor = True
        '
        'Fit_Btn
        '
        Me.Fit_Btn.Location = New System.Drawing.Point(8, 191)
        Me.Fit_Btn.Name = "Fit_Btn"
        Me.Fit_Btn.Size = New System.Drawing.Size(100, 23)
        Me.Fit_Btn.TabIndex = 5
        Me.Fit_Btn.Text = "Show fit"
        Me.Fit_Btn.UseVisualStyleBackColor = True
        '
        'Residuals_Btn
        '
        Me.Residuals_Btn.Location = New System.Drawing.Point(112, 191)
        Me.Residuals_Btn.Name = "Residuals_Btn"
        Me.Residuals_Btn.Size = New System.Drawing.Size(70, 23)
        Me.Residuals_Btn.TabIndex = 6
        Me.Residuals_Btn.Text = "Residuals"
        Me.Residuals_Btn.UseVisualStyleBackColor = True
        '
        'Export_Btn
        '
        Me.Export_Btn.Location = New System.Drawing.Point(186, 191)
        Me.Export_Btn.Name = "Export_Btn"
        Me.Export_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Export_Btn.TabIndex = 7
        Me.Export_Btn.Text = "Export..."
        Me.Export_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_Btn.Location = New System.Drawing.Point(477, 191)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 8
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'Plot_Chart
        '
        Me.Plot_Chart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Plot_Chart.Location = New System.Drawing.Point(8, 220)
        Me.Plot_Chart.Name = "Plot_Chart"
        Me.Plot_Chart.Size = New System.Drawing.Size(544, 242)
        Me.Plot_Chart.TabIndex = 9
        '
        'CLEANestWBForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 470)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.AddCursor_Btn)
        Me.Controls.Add(Me.Remove_Btn)
        Me.Controls.Add(Me.Refine_Btn)
        Me.Controls.Add(Me.NextFreq_Btn)
        Me.Controls.Add(Me.Fit_Btn)
        Me.Controls.Add(Me.Residuals_Btn)
        Me.Controls.Add(Me.Export_Btn)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.Plot_Chart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CLEANestWBForm"
        Me.Text = "CLEANest workbench"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Plot_Chart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents AddCursor_Btn As System.Windows.Forms.Button
    Friend WithEvents Remove_Btn As System.Windows.Forms.Button
    Friend WithEvents Refine_Btn As System.Windows.Forms.Button
    Friend WithEvents NextFreq_Btn As System.Windows.Forms.Button
    Friend WithEvents Fit_Btn As System.Windows.Forms.Button
    Friend WithEvents Residuals_Btn As System.Windows.Forms.Button
    Friend WithEvents Export_Btn As System.Windows.Forms.Button
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
    Friend WithEvents Plot_Chart As System.Windows.Forms.DataVisualization.Charting.Chart
End Class
