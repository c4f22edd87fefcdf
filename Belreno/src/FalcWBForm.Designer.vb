<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FalcWBForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FalcWBForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Automatic_RB = New System.Windows.Forms.RadioButton()
        Me.Harmonic_RB = New System.Windows.Forms.RadioButton()
        Me.Regular_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MagError_TB = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Steps_TB = New System.Windows.Forms.TextBox()
        Me.Increment_TB = New System.Windows.Forms.TextBox()
        Me.MinPeriod_TB = New System.Windows.Forms.TextBox()
        Me.Order_TB = New System.Windows.Forms.TextBox()
        Me.Find_Btn = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.TextualView_Lbl = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Automatic_RB)
        Me.GroupBox1.Controls.Add(Me.Harmonic_RB)
        Me.GroupBox1.Controls.Add(Me.Regular_RB)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(286, 86)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Automatic_RB
        '
        Me.Automatic_RB.AutoSize = True
        Me.Automatic_RB.Location = New System.Drawing.Point(9, 59)
        Me.Automatic_RB.Name = "Automatic_RB"
        Me.Automatic_RB.Size = New System.Drawing.Size(207, 17)
        Me.Automatic_RB.TabIndex = 2
        Me.Automatic_RB.TabStop = True
        Me.Automatic_RB.Text = "Automatic, increasing model order"
        Me.Automatic_RB.UseVisualStyleBackColor = True
        '
        'Harmonic_RB
        '
        Me.Harmonic_RB.AutoSize = True
        Me.Harmonic_RB.Location = New System.Drawing.Point(9, 36)
        Me.Harmonic_RB.Name = "Harmonic_RB"
        Me.Harmonic_RB.Size = New System.Drawing.Size(222, 17)
        Me.Harmonic_RB.TabIndex = 1
        Me.Harmonic_RB.TabStop = True
        Me.Harmonic_RB.Text = "Harmonic analysis with order scanning"
        Me.Harmonic_RB.UseVisualStyleBackColor = True
        '
        'Regular_RB
        '
        Me.Regular_RB.AutoSize = True
        Me.Regular_RB.Location = New System.Drawing.Point(9, 13)
        Me.Regular_RB.Name = "Regular_RB"
        Me.Regular_RB.Size = New System.Drawing.Size(134, 17)
        Me.Regular_RB.TabIndex = 0
        Me.Regular_RB.TabStop = True
        Me.Regular_RB.Text = "Regular frequency scan"
        Me.Regular_RB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.MagError_TB)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Steps_TB)
        Me.GroupBox2.Controls.Add(Me.Increment_TB)
        Me.GroupBox2.Controls.Add(Me.MinPeriod_TB)
        Me.GroupBox2.Controls.Add(Me.Order_TB)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(286, 62)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(222, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "magError"
        '
        'MagError_TB
        '
        Me.MagError_TB.Location = New System.Drawing.Point(222, 33)
        Me.MagError_TB.Name = "MagError_TB"
        Me.MagError_TB.Size = New System.Drawing.Size(58, 20)
        Me.MagError_TB.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(182, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Steps"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(113, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Increment"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(42, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "MinimumPeriod"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Order"
        '
        'Steps_TB
        '
        Me.Steps_TB.Location = New System.Drawing.Point(182, 33)
        Me.Steps_TB.Name = "Steps_TB"
        Me.Steps_TB.Size = New System.Drawing.Size(34, 20)
        Me.Steps_TB.TabIndex = 3
        '
        'Increment_TB
        '
        Me.Increment_TB.Location = New System.Drawing.Point(112, 33)
        Me.Increment_TB.Name = "Increment_TB"
        Me.Increment_TB.Size = New System.Drawing.Size(65, 20)
        Me.Increment_TB.TabIndex = 2
        '
        'MinPeriod_TB
        '
        Me.MinPeriod_TB.Location = New System.Drawing.Point(42, 32)
        Me.MinPeriod_TB.Name = "MinPeriod_TB"
        Me.MinPeriod_TB.Size = New System.Drawing.Size(65, 20)
        Me.MinPeriod_TB.TabIndex = 1
        '
        'Order_TB
        '
        Me.Order_TB.Location = New System.Drawing.Point(6, 32)
        Me.Order_TB.Name = "Order_TB"
        Me.Order_TB.Size = New System.Drawing.Size(31, 20)
        Me.Order_TB.TabIndex = 0
        '
        'Find_Btn
        '
        Me.Find_Btn.Location = New System.Drawing.Point(41, 501)
        Me.Find_Btn.Name = "Find_Btn"
        Me.Find_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Find_Btn.TabIndex = 8
        Me.Find_Btn.Text = "Find"
        Me.Find_Btn.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Location = New System.Drawing.Point(5, 178)
        Me.DGV.Margin = New System.Windows.Forms.Padding(2)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersWidth = 62
        Me.DGV.RowTemplate.Height = 28
        Me.DGV.Size = New System.Drawing.Size(295, 316)
        Me.DGV.TabIndex = 5
        '
        'Close_Btn
        '
        Me.Close_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Btn.Location = New System.Drawing.Point(170, 501)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 7
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'TextualView_Lbl
        '
        Me.TextualView_Lbl.AutoSize = True
        Me.TextualView_Lbl.Location = New System.Drawing.Point(15, 158)
        Me.TextualView_Lbl.Name = "TextualView_Lbl"
        Me.TextualView_Lbl.Size = New System.Drawing.Size(92, 13)
        Me.TextualView_Lbl.TabIndex = 15
        Me.TextualView_Lbl.Text = "Textual view of title"
        '
        'FalcWBForm
        '
        Me.AcceptButton = Me.Find_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Btn
        Me.ClientSize = New System.Drawing.Size(302, 529)
        Me.Controls.Add(Me.TextualView_Lbl)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Find_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FalcWBForm"
        Me.Text = "FalcWorkbench"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
    Friend WithEvents Automatic_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Harmonic_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Regular_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Order_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Find_Btn As System.Windows.Forms.Button
    Friend WithEvents Steps_TB As System.Windows.Forms.TextBox
    Friend WithEvents Increment_TB As System.Windows.Forms.TextBox
    Friend WithEvents MinPeriod_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MagError_TB As System.Windows.Forms.TextBox
    Friend WithEvents TextualView_Lbl As System.Windows.Forms.Label
End Class
