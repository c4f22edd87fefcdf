Public Class StickyNoteSettingsForm
    ''' <summary>
    ''' The note whose colors and font this window edits; it is set only by PrepareShow, so
    ''' PrepareShow must run before Apply, the font dialog or closing can use it.
    ''' </summary>
    Dim mParentSNForm As StickyNote
    ' Given before the window exists: set first in Load, Mono crashed showing the settings.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub
    Private Sub StickyNoteSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Because Load first runs during Show, which PrepareShow calls after
            ' SetWindowPlacement, switching to Manual and reassigning the current Location keeps
            ' the position computed relative to the note rather than a framework default.
            Me.StartPosition = FormStartPosition.Manual
            Dim mNewLocation As New Point(Me.Location.X, Me.Location.Y)
            Me.Location = mNewLocation
            ' This reassigns the same MDI parent already given in the constructor, here through
            ' the default form instance.
            Me.MdiParent = Belreno
        Catch ex As Exception
        End Try
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub StickyNoteSettingsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' This resets the parent note's visibility flag for this window; if PrepareShow never
            ' ran, the field is Nothing and the Catch also skips the Dispose and ReleaseMemory
            ' calls below.
            mParentSNForm.mStickyNoteSettingsFormVisible = False
            ' Disposing while closing means an instance cannot be shown again, so each settings
            ' session needs a new form.
            Me.Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub StickyNoteSettingsForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' Clicking the form's surface raises it above the other MDI children.
        Me.BringToFront()
    End Sub

    '###################################################################################################################################################################################################################
    Public Sub PrepareShow(mParentSNForm As StickyNote)
        Try
            ' The note is kept so that Apply, the font dialog and FormClosing act on it later.
            Me.mParentSNForm = mParentSNForm

            ' The swatches come in five pairs, where "a" is the color given to the note and "b"
            ' the color given to its rich text box, as Apply shows; pair 5 uses named colors, the
            ' others explicit ARGB values.
            Color1a_PB.BackColor = (Color.FromArgb(255, 204, 0, 153))
            Color1b_PB.BackColor = (Color.FromArgb(255, 225, 211, 236))

            Color2a_PB.BackColor = (Color.FromArgb(255, 253, 186, 3))
            Color2b_PB.BackColor = (Color.FromArgb(255, 255, 237, 181))

            Color3a_PB.BackColor = (Color.FromArgb(255, 5, 126, 213))
            Color3b_PB.BackColor = (Color.FromArgb(255, 220, 231, 252))

            Color4a_PB.BackColor = (Color.FromArgb(255, 45, 186, 30))
            Color4b_PB.BackColor = (Color.FromArgb(255, 214, 245, 204))

            Color5a_PB.BackColor = Color.Gray
            Color5b_PB.BackColor = Color.LightGray

            ' The window is placed at the bottom-left relative to the note before it is shown.
            Call Base.SetWindowPlacement(mParentSNForm, Me, Base.eWindowPlacementMethod.cBottomLeftPlacement)

            ' The note's current color is matched against each pair's "a" swatch; for example
            ' FromArgb(255, 253, 186, 3) equals Color2a_PB and checks RadioButton2. Color equality
            ' also compares the named-color state, so Color.Gray matches case 5 but FromArgb(255,
            ' 128, 128, 128) would not, and with no match no radio is checked.
            Select Case mParentSNForm.GetParentColor
                Case Color1a_PB.BackColor
                    RadioButton1.Checked = True
                Case Color2a_PB.BackColor
                    RadioButton2.Checked = True
                Case Color3a_PB.BackColor
                    RadioButton3.Checked = True
                Case Color4a_PB.BackColor
                    RadioButton4.Checked = True
                Case Color5a_PB.BackColor
                    RadioButton5.Checked = True
            End Select

            ' Show comes last so the window appears already positioned and with its preset
            ' selected.
            Me.Show()
        Catch ex As Exception
        End Try
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            ' The checked radio picks one pair: its "a" color goes to the note and its "b" color
            ' to the text box; with no radio checked, neither color is set.
            If RadioButton1.Checked = True Then
                mParentSNForm.SetParentColor(Color1a_PB.BackColor)
                mParentSNForm.SetParentRTBColor(Color1b_PB.BackColor)
            ElseIf RadioButton2.Checked = True Then
                mParentSNForm.SetParentColor(Color2a_PB.BackColor)
                mParentSNForm.SetParentRTBColor(Color2b_PB.BackColor)
            ElseIf RadioButton3.Checked = True Then
                mParentSNForm.SetParentColor(Color3a_PB.BackColor)
                mParentSNForm.SetParentRTBColor(Color3b_PB.BackColor)
            ElseIf RadioButton4.Checked = True Then
                mParentSNForm.SetParentColor(Color4a_PB.BackColor)
                mParentSNForm.SetParentRTBColor(Color4b_PB.BackColor)
            ElseIf RadioButton5.Checked = True Then
                mParentSNForm.SetParentColor(Color5a_PB.BackColor)
                mParentSNForm.SetParentRTBColor(Color5b_PB.BackColor)
            End If
            ' UndoChanges is called after every Apply, including when no color was set.
            mParentSNForm.UndoChanges()
        Catch ex As Exception
        End Try
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        ' PerformClick runs the Apply handler first, then Close raises FormClosing, which disposes
        ' the form.
        Apply_Btn.PerformClick()
        Me.Close()
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        ' Cancel only closes; colors applied earlier and font choices stay on the note.
        Me.Close()
    End Sub

    '###################################################################################################################################################################################################################
    Private Sub FontSelect_Btn_Click(sender As Object, e As EventArgs) Handles FontSelect_Btn.Click
        ' The dialog is seeded with the text box's current font and color and limited to sizes
        ' from 6 to 28 points.
        Dim FD As FontDialog = New FontDialog()
        FD.ShowColor = True
        FD.AllowSimulations = True
        FD.ShowApply = False
        FD.AllowScriptChange = False
        FD.Font = mParentSNForm.SN_RichTB.Font
        FD.Color = mParentSNForm.SN_RichTB.ForeColor
        FD.MaxSize = 28
        FD.MinSize = 6
        ' Any result other than Cancel writes the font and color straight to the note's text box,
        ' bypassing Apply.
        If Not FD.ShowDialog = DialogResult.Cancel Then
            mParentSNForm.SN_RichTB.Font = FD.Font
            mParentSNForm.SN_RichTB.ForeColor = FD.Color
            mParentSNForm.SN_RichTB.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Both swatches of a pair check that pair's radio, so clicking a color only selects it;
    ''' nothing changes on the note until Apply or OK.
    ''' </summary>
    Private Sub Color1a_PB_Click(sender As Object, e As EventArgs) Handles Color1a_PB.Click
        RadioButton1.Checked = True
    End Sub

    Private Sub Color1b_PB_Click(sender As Object, e As EventArgs) Handles Color1b_PB.Click
        RadioButton1.Checked = True
    End Sub

    Private Sub Color2a_PB_Click(sender As Object, e As EventArgs) Handles Color2a_PB.Click
        RadioButton2.Checked = True
    End Sub

    Private Sub Color2b_PB_Click(sender As Object, e As EventArgs) Handles Color2b_PB.Click
        RadioButton2.Checked = True
    End Sub

    Private Sub Color3a_PB_Click(sender As Object, e As EventArgs) Handles Color3a_PB.Click
        RadioButton3.Checked = True
    End Sub

    Private Sub Color3b_PB_Click(sender As Object, e As EventArgs) Handles Color3b_PB.Click
        RadioButton3.Checked = True
    End Sub

    Private Sub Color4a_PB_Click(sender As Object, e As EventArgs) Handles Color4a_PB.Click
        RadioButton4.Checked = True
    End Sub

    Private Sub Color4b_PB_Click(sender As Object, e As EventArgs) Handles Color4b_PB.Click
        RadioButton4.Checked = True
    End Sub

    Private Sub Color5a_PB_Click(sender As Object, e As EventArgs) Handles Color5a_PB.Click
        RadioButton5.Checked = True
    End Sub

    Private Sub Color5b_PB_Click(sender As Object, e As EventArgs) Handles Color5b_PB.Click
        RadioButton5.Checked = True
    End Sub
End Class
