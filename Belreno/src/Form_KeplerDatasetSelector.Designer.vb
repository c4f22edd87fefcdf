<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_KeplerDatasetSelector
    Inherits SurveyLcgForm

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
        Me.Dataset_CH = New System.Windows.Forms.ColumnHeader()
        Me.Quarter_CH = New System.Windows.Forms.ColumnHeader()
        Me.Start_CH = New System.Windows.Forms.ColumnHeader()
        Me.End_CH = New System.Windows.Forms.ColumnHeader()
        Me.Points_CH = New System.Windows.Forms.ColumnHeader()
        Me.Size_CH = New System.Windows.Forms.ColumnHeader()
        Me.Datasets_LV = New System.Windows.Forms.ListView()
        Me.Load_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Dataset_CH
        '
        Me.Dataset_CH.Text = "Dataset"
        Me.Dataset_CH.Width = 195
        '
        'Quarter_CH
        '
        Me.Quarter_CH.Text = "Quarter"
        Me.Quarter_CH.Width = 55
        '
        'Start_CH
        '
        Me.Start_CH.Text = "Start"
        Me.Start_CH.Width = 80
        '
        'End_CH
        '
        Me.End_CH.Text = "End"
        Me.End_CH.Width = 80
        '
        'Points_CH
        '
        Me.Points_CH.Text = "Points"
        Me.Points_CH.Width = 60
        '
        'Size_CH
        '
        Me.Size_CH.Text = "Size"
        Me.Size_CH.Width = 60
        '
        'Datasets_LV
        '
        Me.Datasets_LV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Datasets_LV.CheckBoxes = True
        Me.Datasets_LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Dataset_CH, Me.Quarter_CH, Me.Start_CH, Me.End_CH, Me.Points_CH, Me.Size_CH})
        Me.Datasets_LV.FullRowSelect = True
        Me.Datasets_LV.HideSelection = False
        Me.Datasets_LV.Location = New System.Drawing.Point(10, 10)
        Me.Datasets_LV.Name = "Datasets_LV"
        Me.Datasets_LV.Size = New System.Drawing.Size(540, 230)
        Me.Datasets_LV.TabIndex = 0
        Me.Datasets_LV.UseCompatibleStateImageBehavior = False
        Me.Datasets_LV.View = System.Windows.Forms.View.Details
        '
        'Load_Btn
        '
        Me.Load_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Load_Btn.Location = New System.Drawing.Point(390, 250)
        Me.Load_Btn.Name = "Load_Btn"
        Me.Load_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Load_Btn.TabIndex = 1
        Me.Load_Btn.Text = "Load"
        Me.Load_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Btn.Location = New System.Drawing.Point(475, 250)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 2
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Form_KeplerDatasetSelector
        '
        Me.AcceptButton = Me.Load_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(560, 283)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Load_Btn)
        Me.Controls.Add(Me.Datasets_LV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_KeplerDatasetSelector"
        Me.Text = "Kepler datasets"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Dataset_CH As ColumnHeader
    Friend WithEvents Quarter_CH As ColumnHeader
    Friend WithEvents Start_CH As ColumnHeader
    Friend WithEvents End_CH As ColumnHeader
    Friend WithEvents Points_CH As ColumnHeader
    Friend WithEvents Size_CH As ColumnHeader
    Friend WithEvents Datasets_LV As ListView
    Friend WithEvents Load_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
