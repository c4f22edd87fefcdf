<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HeliocentricCorrectAllForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HeliocentricCorrectAllForm))
        Me.Set_RB = New System.Windows.Forms.RadioButton()
        Me.Set_Lbl = New System.Windows.Forms.Label()
        Me.Unset_RB = New System.Windows.Forms.RadioButton()
        Me.Unset_Lbl = New System.Windows.Forms.Label()
        Me.Apply_RB = New System.Windows.Forms.RadioButton()
        Me.Apply1_Lbl = New System.Windows.Forms.Label()
        Me.Apply2_Lbl = New System.Windows.Forms.Label()
        Me.StarCoordinates_Btn = New System.Windows.Forms.Button()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Set_RB
        '
        Me.Set_RB.AutoSize = True
        Me.Set_RB.Location = New System.Drawing.Point(13, 13)
        Me.Set_RB.Name = "Set_RB"
        Me.Set_RB.Size = New System.Drawing.Size(294, 17)
        Me.Set_RB.TabIndex = 0
        Me.Set_RB.TabStop = True
        Me.Set_RB.Text = "Set all Observation Sets to be heliocentrically corrected"
        Me.Set_RB.UseVisualStyleBackColor = True
        '
        'Set_Lbl
        '
        Me.Set_Lbl.AutoSize = True
        Me.Set_Lbl.Location = New System.Drawing.Point(31, 36)
        Me.Set_Lbl.Name = "Set_Lbl"
        Me.Set_Lbl.Size = New System.Drawing.Size(214, 13)
        Me.Set_Lbl.TabIndex = 1
        Me.Set_Lbl.Text = "Ignore any blue background beneath the column"
        '
        'Unset_RB
        '
        Me.Unset_RB.AutoSize = True
        Me.Unset_RB.Location = New System.Drawing.Point(13, 74)
        Me.Unset_RB.Name = "Unset_RB"
        Me.Unset_RB.Size = New System.Drawing.Size(306, 17)
        Me.Unset_RB.TabIndex = 2
        Me.Unset_RB.TabStop = True
        Me.Unset_RB.Text = "Un-set all Observation Sets to be heliocentrically corrected"
        Me.Unset_RB.UseVisualStyleBackColor = True
        '
        'Unset_Lbl
        '
        Me.Unset_Lbl.AutoSize = True
        Me.Unset_Lbl.Location = New System.Drawing.Point(31, 96)
        Me.Unset_Lbl.Name = "Unset_Lbl"
        Me.Unset_Lbl.Size = New System.Drawing.Size(214, 13)
        Me.Unset_Lbl.TabIndex = 3
        Me.Unset_Lbl.Text = "Ignore any blue background beneath the column"
        '
        'Apply_RB
        '
        Me.Apply_RB.AutoSize = True
        Me.Apply_RB.Location = New System.Drawing.Point(13, 137)
        Me.Apply_RB.Name = "Apply_RB"
        Me.Apply_RB.Size = New System.Drawing.Size(286, 17)
        Me.Apply_RB.TabIndex = 4
        Me.Apply_RB.TabStop = True
        Me.Apply_RB.Text = "Apply heliocentric correction to entire Observation Set"
        Me.Apply_RB.UseVisualStyleBackColor = True
        '
        'Apply1_Lbl
        '
        Me.Apply1_Lbl.AutoSize = True
        Me.Apply1_Lbl.Location = New System.Drawing.Point(31, 159)
        Me.Apply1_Lbl.Name = "Apply1_Lbl"
        Me.Apply1_Lbl.Size = New System.Drawing.Size(219, 13)
        Me.Apply1_Lbl.TabIndex = 5
        Me.Apply1_Lbl.Text = "For each observation, click on a star shown in the "
        '
        'Apply2_Lbl
        '
        Me.Apply2_Lbl.AutoSize = True
        Me.Apply2_Lbl.Location = New System.Drawing.Point(31, 182)
        Me.Apply2_Lbl.Name = "Apply2_Lbl"
        Me.Apply2_Lbl.Size = New System.Drawing.Size(261, 13)
        Me.Apply2_Lbl.TabIndex = 6
        Me.Apply2_Lbl.Text = "Star Identification tab of the Observations Photo form."
        '
        'StarCoordinates_Btn
        '
        Me.StarCoordinates_Btn.Location = New System.Drawing.Point(34, 208)
        Me.StarCoordinates_Btn.Name = "StarCoordinates_Btn"
        Me.StarCoordinates_Btn.Size = New System.Drawing.Size(114, 24)
        Me.StarCoordinates_Btn.TabIndex = 7
        Me.StarCoordinates_Btn.Text = "Star Coordinates"
        Me.StarCoordinates_Btn.UseVisualStyleBackColor = True
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(13, 254)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 8
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(237, 254)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 9
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(125, 254)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 10
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'HeliocentricCorrectAllForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(329, 287)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.StarCoordinates_Btn)
        Me.Controls.Add(Me.Apply2_Lbl)
        Me.Controls.Add(Me.Apply1_Lbl)
        Me.Controls.Add(Me.Apply_RB)
        Me.Controls.Add(Me.Unset_Lbl)
        Me.Controls.Add(Me.Unset_RB)
        Me.Controls.Add(Me.Set_Lbl)
        Me.Controls.Add(Me.Set_RB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HeliocentricCorrectAllForm"
        Me.Text = "Heliocentric Correct All"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Set_RB As RadioButton
    Friend WithEvents Set_Lbl As Label
    Friend WithEvents Unset_RB As RadioButton
    Friend WithEvents Unset_Lbl As Label
    Friend WithEvents Apply_RB As RadioButton
    Friend WithEvents Apply1_Lbl As Label
    Friend WithEvents Apply2_Lbl As Label
    Friend WithEvents StarCoordinates_Btn As Button
    Friend WithEvents OK_Btn As Button
    Friend WithEvents Cancel_Btn As Button
    Friend WithEvents Apply_Btn As Button
End Class
