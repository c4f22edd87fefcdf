<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PeriodSignificanceForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PeriodSignificanceForm))
        Me.Input_GB = New System.Windows.Forms.GroupBox()
        Me.Unit_Lbl = New System.Windows.Forms.Label()
        Me.Significance_PB = New System.Windows.Forms.PictureBox()
        Me.NbrPerms_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SigPeriod_TB = New System.Windows.Forms.TextBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Results_GB = New System.Windows.Forms.GroupBox()
        Me.FAP2Err_TB = New System.Windows.Forms.TextBox()
        Me.FAP1Err_TB = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FAP2_TB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FAP1_TB = New System.Windows.Forms.TextBox()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SigCalc_PB = New System.Windows.Forms.ProgressBar()
        Me.SigCalcFast_PB = New System.Windows.Forms.ProgressBar()
        Me.Input_GB.SuspendLayout()
        CType(Me.Significance_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Results_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Input_GB
        '
        Me.Input_GB.Controls.Add(Me.Unit_Lbl)
        Me.Input_GB.Controls.Add(Me.Significance_PB)
        Me.Input_GB.Controls.Add(Me.NbrPerms_TB)
        Me.Input_GB.Controls.Add(Me.Label2)
        Me.Input_GB.Controls.Add(Me.Label1)
        Me.Input_GB.Controls.Add(Me.SigPeriod_TB)
        Me.Input_GB.Location = New System.Drawing.Point(12, 2)
        Me.Input_GB.Name = "Input_GB"
        Me.Input_GB.Size = New System.Drawing.Size(323, 75)
        Me.Input_GB.TabIndex = 0
        Me.Input_GB.TabStop = False
        Me.Input_GB.Text = "Input"
        '
        'Unit_Lbl
        '
        Me.Unit_Lbl.AutoSize = True
        Me.Unit_Lbl.Location = New System.Drawing.Point(290, 22)
        Me.Unit_Lbl.Name = "Unit_Lbl"
        Me.Unit_Lbl.Size = New System.Drawing.Size(24, 13)
        Me.Unit_Lbl.TabIndex = 5
        Me.Unit_Lbl.Text = "Unit"
        '
        'Significance_PB
        '
        Me.Significance_PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Significance_PB.Image = My.Resources.Resources.help_square_new
        Me.Significance_PB.Location = New System.Drawing.Point(298, 49)
        Me.Significance_PB.Name = "Significance_PB"
        Me.Significance_PB.Size = New System.Drawing.Size(20, 20)
        Me.Significance_PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Significance_PB.TabIndex = 10
        Me.Significance_PB.TabStop = False
        '
        'NbrPerms_TB
        '
        Me.NbrPerms_TB.Location = New System.Drawing.Point(206, 45)
        Me.NbrPerms_TB.Name = "NbrPerms_TB"
        Me.NbrPerms_TB.Size = New System.Drawing.Size(51, 20)
        Me.NbrPerms_TB.TabIndex = 4
        Me.NbrPerms_TB.Text = "500"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Number of permutation simulations"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Significance level 0.1% (3.00 sigma)"
        '
        'SigPeriod_TB
        '
        Me.SigPeriod_TB.Location = New System.Drawing.Point(206, 19)
        Me.SigPeriod_TB.Name = "SigPeriod_TB"
        Me.SigPeriod_TB.ReadOnly = True
        Me.SigPeriod_TB.Size = New System.Drawing.Size(79, 20)
        Me.SigPeriod_TB.TabIndex = 2
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(49, 179)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(92, 23)
        Me.OK_Btn.TabIndex = 3
        Me.OK_Btn.Text = "Calculate"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Results_GB
        '
        Me.Results_GB.Controls.Add(Me.FAP2Err_TB)
        Me.Results_GB.Controls.Add(Me.FAP1Err_TB)
        Me.Results_GB.Controls.Add(Me.Label6)
        Me.Results_GB.Controls.Add(Me.Label4)
        Me.Results_GB.Controls.Add(Me.Label3)
        Me.Results_GB.Controls.Add(Me.FAP2_TB)
        Me.Results_GB.Controls.Add(Me.Label5)
        Me.Results_GB.Controls.Add(Me.FAP1_TB)
        Me.Results_GB.Location = New System.Drawing.Point(12, 83)
        Me.Results_GB.Name = "Results_GB"
        Me.Results_GB.Size = New System.Drawing.Size(323, 75)
        Me.Results_GB.TabIndex = 6
        Me.Results_GB.TabStop = False
        Me.Results_GB.Text = "Results"
        '
        'FAP2Err_TB
        '
        Me.FAP2Err_TB.Location = New System.Drawing.Point(226, 45)
        Me.FAP2Err_TB.Name = "FAP2Err_TB"
        Me.FAP2Err_TB.ReadOnly = True
        Me.FAP2Err_TB.Size = New System.Drawing.Size(41, 20)
        Me.FAP2Err_TB.TabIndex = 9
        '
        'FAP1Err_TB
        '
        Me.FAP1Err_TB.Location = New System.Drawing.Point(226, 19)
        Me.FAP1Err_TB.Name = "FAP1Err_TB"
        Me.FAP1Err_TB.ReadOnly = True
        Me.FAP1Err_TB.Size = New System.Drawing.Size(41, 20)
        Me.FAP1Err_TB.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(199, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "+/-"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "False alarm probability"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "+/-"
        '
        'FAP2_TB
        '
        Me.FAP2_TB.Location = New System.Drawing.Point(154, 45)
        Me.FAP2_TB.Name = "FAP2_TB"
        Me.FAP2_TB.ReadOnly = True
        Me.FAP2_TB.Size = New System.Drawing.Size(41, 20)
        Me.FAP2_TB.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "False alarm probability"
        '
        'FAP1_TB
        '
        Me.FAP1_TB.Location = New System.Drawing.Point(154, 19)
        Me.FAP1_TB.Name = "FAP1_TB"
        Me.FAP1_TB.ReadOnly = True
        Me.FAP1_TB.Size = New System.Drawing.Size(41, 20)
        Me.FAP1_TB.TabIndex = 2
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(205, 179)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(92, 23)
        Me.Cancel_Btn.TabIndex = 7
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'SigCalc_PB
        '
        Me.SigCalc_PB.Location = New System.Drawing.Point(12, 168)
        Me.SigCalc_PB.Name = "SigCalc_PB"
        Me.SigCalc_PB.Size = New System.Drawing.Size(323, 4)
        Me.SigCalc_PB.TabIndex = 11
        Me.SigCalc_PB.Visible = False
        '
        'SigCalcFast_PB
        '
        Me.SigCalcFast_PB.Location = New System.Drawing.Point(12, 161)
        Me.SigCalcFast_PB.Name = "SigCalcFast_PB"
        Me.SigCalcFast_PB.Size = New System.Drawing.Size(323, 4)
        Me.SigCalcFast_PB.TabIndex = 12
        Me.SigCalcFast_PB.Visible = False
        '
        'PeriodSignificanceForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(347, 208)
        Me.Controls.Add(Me.SigCalcFast_PB)
        Me.Controls.Add(Me.SigCalc_PB)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Results_GB)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Input_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PeriodSignificanceForm"
        Me.Text = "Significance"
        Me.Input_GB.ResumeLayout(False)
        Me.Input_GB.PerformLayout()
        CType(Me.Significance_PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Results_GB.ResumeLayout(False)
        Me.Results_GB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Input_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SigPeriod_TB As System.Windows.Forms.TextBox
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Unit_Lbl As System.Windows.Forms.Label
    Friend WithEvents NbrPerms_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Results_GB As System.Windows.Forms.GroupBox
    Friend WithEvents FAP2Err_TB As System.Windows.Forms.TextBox
    Friend WithEvents FAP1Err_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FAP2_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FAP1_TB As System.Windows.Forms.TextBox
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
    Friend WithEvents Significance_PB As System.Windows.Forms.PictureBox
    Friend WithEvents SigCalc_PB As System.Windows.Forms.ProgressBar
    Friend WithEvents SigCalcFast_PB As System.Windows.Forms.ProgressBar
End Class
