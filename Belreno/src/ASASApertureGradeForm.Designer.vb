<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ASASApertureGradeForm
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
        Me.Apertures_GB = New System.Windows.Forms.GroupBox()
        Me.Apertures_CLB = New System.Windows.Forms.CheckedListBox()
        Me.Grades_GB = New System.Windows.Forms.GroupBox()
        Me.GradeA_CB = New System.Windows.Forms.CheckBox()
        Me.GradeA_Color_Btn = New System.Windows.Forms.Button()
        Me.GradeB_CB = New System.Windows.Forms.CheckBox()
        Me.GradeB_Color_Btn = New System.Windows.Forms.Button()
        Me.GradeC_CB = New System.Windows.Forms.CheckBox()
        Me.GradeC_Color_Btn = New System.Windows.Forms.Button()
        Me.GradeD_CB = New System.Windows.Forms.CheckBox()
        Me.GradeD_Color_Btn = New System.Windows.Forms.Button()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Apertures_GB.SuspendLayout()
        Me.Grades_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Apertures_GB
        '
        Me.Apertures_GB.Controls.Add(Me.Apertures_CLB)
        Me.Apertures_GB.Location = New System.Drawing.Point(8, 6)
        Me.Apertures_GB.Name = "Apertures_GB"
        Me.Apertures_GB.Size = New System.Drawing.Size(136, 200)
        Me.Apertures_GB.TabIndex = 0
        Me.Apertures_GB.Text = "Apertures"
        '
        'Apertures_CLB
        '
        Me.Apertures_CLB.Location = New System.Drawing.Point(8, 18)
        Me.Apertures_CLB.Name = "Apertures_CLB"
        Me.Apertures_CLB.Size = New System.Drawing.Size(120, 169)
        Me.Apertures_CLB.TabIndex = 0
        Me.Apertures_CLB.CheckOnClick = True
        '
        'Grades_GB
        '
        Me.Grades_GB.Controls.Add(Me.GradeD_Color_Btn)
        Me.Grades_GB.Controls.Add(Me.GradeD_CB)
        Me.Grades_GB.Controls.Add(Me.GradeC_Color_Btn)
        Me.Grades_GB.Controls.Add(Me.GradeC_CB)
        Me.Grades_GB.Controls.Add(Me.GradeB_Color_Btn)
        Me.Grades_GB.Controls.Add(Me.GradeB_CB)
        Me.Grades_GB.Controls.Add(Me.GradeA_Color_Btn)
        Me.Grades_GB.Controls.Add(Me.GradeA_CB)
        Me.Grades_GB.Location = New System.Drawing.Point(152, 6)
        Me.Grades_GB.Name = "Grades_GB"
        Me.Grades_GB.Size = New System.Drawing.Size(140, 200)
        Me.Grades_GB.TabIndex = 1
        Me.Grades_GB.Text = "Photometric grades"
        '
        'GradeA_CB
        '
        Me.GradeA_CB.AutoSize = True
        Me.GradeA_CB.Location = New System.Drawing.Point(10, 24)
        Me.GradeA_CB.Name = "GradeA_CB"
        Me.GradeA_CB.Size = New System.Drawing.Size(33, 17)
        Me.GradeA_CB.TabIndex = 0
        Me.GradeA_CB.Text = "A"
        Me.GradeA_CB.UseVisualStyleBackColor = True
        '
        'GradeA_Color_Btn
        '
        Me.GradeA_Color_Btn.Location = New System.Drawing.Point(80, 20)
        Me.GradeA_Color_Btn.Name = "GradeA_Color_Btn"
        Me.GradeA_Color_Btn.Size = New System.Drawing.Size(48, 23)
        Me.GradeA_Color_Btn.TabIndex = 1
        Me.GradeA_Color_Btn.Text = ""
        Me.GradeA_Color_Btn.UseVisualStyleBackColor = False
        '
        'GradeB_CB
        '
        Me.GradeB_CB.AutoSize = True
        Me.GradeB_CB.Location = New System.Drawing.Point(10, 62)
        Me.GradeB_CB.Name = "GradeB_CB"
        Me.GradeB_CB.Size = New System.Drawing.Size(33, 17)
        Me.GradeB_CB.TabIndex = 2
        Me.GradeB_CB.Text = "B"
        Me.GradeB_CB.UseVisualStyleBackColor = True
        '
        'GradeB_Color_Btn
        '
        Me.GradeB_Color_Btn.Location = New System.Drawing.Point(80, 58)
        Me.GradeB_Color_Btn.Name = "GradeB_Color_Btn"
        Me.GradeB_Color_Btn.Size = New System.Drawing.Size(48, 23)
        Me.GradeB_Color_Btn.TabIndex = 3
        Me.GradeB_Color_Btn.Text = ""
        Me.GradeB_Color_Btn.UseVisualStyleBackColor = False
        '
        'GradeC_CB
        '
        Me.GradeC_CB.AutoSize = True
        Me.GradeC_CB.Location = New System.Drawing.Point(10, 100)
        Me.GradeC_CB.Name = "GradeC_CB"
        Me.GradeC_CB.Size = New System.Drawing.Size(33, 17)
        Me.GradeC_CB.TabIndex = 4
        Me.GradeC_CB.Text = "C"
        Me.GradeC_CB.UseVisualStyleBackColor = True
        '
        'GradeC_Color_Btn
        '
        Me.GradeC_Color_Btn.Location = New System.Drawing.Point(80, 96)
        Me.GradeC_Color_Btn.Name = "GradeC_Color_Btn"
        Me.GradeC_Color_Btn.Size = New System.Drawing.Size(48, 23)
        Me.GradeC_Color_Btn.TabIndex = 5
        Me.GradeC_Color_Btn.Text = ""
        Me.GradeC_Color_Btn.UseVisualStyleBackColor = False
        '
        'GradeD_CB
        '
        Me.GradeD_CB.AutoSize = True
        Me.GradeD_CB.Location = New System.Drawing.Point(10, 138)
        Me.GradeD_CB.Name = "GradeD_CB"
        Me.GradeD_CB.Size = New System.Drawing.Size(33, 17)
        Me.GradeD_CB.TabIndex = 6
        Me.GradeD_CB.Text = "D"
        Me.GradeD_CB.UseVisualStyleBackColor = True
        '
        'GradeD_Color_Btn
        '
        Me.GradeD_Color_Btn.Location = New System.Drawing.Point(80, 134)
        Me.GradeD_Color_Btn.Name = "GradeD_Color_Btn"
        Me.GradeD_Color_Btn.Size = New System.Drawing.Size(48, 23)
        Me.GradeD_Color_Btn.TabIndex = 7
        Me.GradeD_Color_Btn.Text = ""
        Me.GradeD_Color_Btn.UseVisualStyleBackColor = False
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(8, 217)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 2
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(112, 217)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 3
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(217, 217)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 4
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'ASASApertureGradeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 250)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Grades_GB)
        Me.Controls.Add(Me.Apertures_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ASASApertureGradeForm"
        Me.Text = "ASAS apertures and grades"
        Me.Apertures_GB.ResumeLayout(False)
        Me.Apertures_GB.PerformLayout()
        Me.Grades_GB.ResumeLayout(False)
        Me.Grades_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Apertures_GB As GroupBox
    Friend WithEvents Apertures_CLB As CheckedListBox
    Friend WithEvents Grades_GB As GroupBox
    Friend WithEvents GradeA_CB As CheckBox
    Friend WithEvents GradeA_Color_Btn As Button
    Friend WithEvents GradeB_CB As CheckBox
    Friend WithEvents GradeB_Color_Btn As Button
    Friend WithEvents GradeC_CB As CheckBox
    Friend WithEvents GradeC_Color_Btn As Button
    Friend WithEvents GradeD_CB As CheckBox
    Friend WithEvents GradeD_Color_Btn As Button
    Friend WithEvents OK_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
