' Settings window whose controls edit fields of Belreno.PM.MainLevel in place. UpDateGUI copies
' stored values into the controls, and each control's change handler writes the edited value back.
' The Loading flag governs this two-way path: UpDateGUI clears it while filling controls so the
' handlers skip writing back, and sets it again at the end so user edits get stored. Most edits
' are only persisted by SaveMemoryNow on close or on a redraw button, while the token and
' internet-check settings save at once.
Option Compare Text

''' <summary>
''' Settings window that writes every change straight into Belreno.PM.MainLevel; there is no OK or
''' Cancel step. Option Compare Text makes string comparisons in this file case-insensitive.
''' </summary>
Public Class GlobalSettingsForm

    ''' <summary>
    ''' Despite its name, True means user edits are accepted; every guarded handler exits while it
    ''' is False, which only happens inside UpDateGUI.
    ''' </summary>
    Dim Loading As Boolean

    ' The MDI parent is set before the window exists: set first inside Load, Mono failed to
    ' activate the rebuilt window and the settings never came up.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub GlobalSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.MdiParent = Belreno
        ' Turning the flag on here lets handlers store edits even if UpDateGUI is never called for
        ' this instance.
        Loading = True

    End Sub

    Private Sub GlobalSettingsForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Anything thrown by the save, dispose or release is swallowed, so a failure there does
        ' not stop the window from closing.
        Try
            Belreno.PM.SaveMemoryNow()
            MyBase.Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Clicking anywhere on the form raises this MDI child above its siblings.
        Me.BringToFront()
    End Sub

    Public Sub UpDateGUI()

        ' A control that rejects a value, such as an up-down given a number outside its Minimum to
        ' Maximum range, throws. Here it only skips that one assignment, so the rest of the
        ' controls still fill and Loading is still set back at the end.
        On Error Resume Next
        ' With the flag off, the ValueChanged and CheckedChanged events raised by the assignments
        ' below return early and do not write the just-read values back.
        Loading = False

        Optimize_CB.Checked = Belreno.PM.MainLevel.OptimizedRendering
        Optimize_UD.Value = Belreno.PM.MainLevel.OptimizedRenderingTreshold
        Optimize_UD.Enabled = Optimize_CB.Checked

        ' Stored digit counts below 1 are raised before display, and the corrected value also
        ' stays in MainLevel.
        If Belreno.PM.MainLevel.TimeSignificantDigits < 1 Then Belreno.PM.MainLevel.TimeSignificantDigits = 1
        TimeSignificantDigits_UD.Value = CInt(Belreno.PM.MainLevel.TimeSignificantDigits)

        ' Phase uses a fallback of 2 where the others use 1, e.g. a stored 0 becomes 2 here but 1
        ' for time, frequency, brightness and theta.
        If Belreno.PM.MainLevel.PhaseSignificantDigits < 1 Then Belreno.PM.MainLevel.PhaseSignificantDigits = 2
        PhaseSignificantDigits_UD.Value = CInt(Belreno.PM.MainLevel.PhaseSignificantDigits)

        If Belreno.PM.MainLevel.FrequencySignificantDigits < 1 Then Belreno.PM.MainLevel.FrequencySignificantDigits = 1
        FrequencySignificantDigits_UD.Value = CInt(Belreno.PM.MainLevel.FrequencySignificantDigits)

        If Belreno.PM.MainLevel.BrightnessSignificantDigits < 1 Then Belreno.PM.MainLevel.BrightnessSignificantDigits = 1
        BrightnessSignificantDigitis_UD.Value = CInt(Belreno.PM.MainLevel.BrightnessSignificantDigits)

        If Belreno.PM.MainLevel.ThetaSignificantDigits < 1 Then Belreno.PM.MainLevel.ThetaSignificantDigits = 1
        ThetaSignificantDigits_UD.Value = CInt(Belreno.PM.MainLevel.ThetaSignificantDigits)

        Email_SMTP_TB.Text = Belreno.PM.MainLevel.EmailSMTP
        Email_Port_TB.Text = Belreno.PM.MainLevel.EmailPort
        Email_UserName_TB.Text = Belreno.PM.MainLevel.EmailUserName
        Email_Password_TB.Text = Belreno.PM.MainLevel.EmailPassWord
        Email_FromAddress_TB.Text = Belreno.PM.MainLevel.EmailFromAddress
        Email_SSL_CB.Checked = Belreno.PM.MainLevel.EmailSSLChecked
        Email_Authenticate_CB.Checked = Belreno.PM.MainLevel.EmailAuthenticateChecked

        PhaseWinNbrBins_UD.Value = Belreno.PM.MainLevel.PhaseWinNbrBins
        PhaseWinNbrCovers_UD.Value = Belreno.PM.MainLevel.PhaseWinNbrCovers

        ' Only one of the two radio buttons is set; checking it unchecks its partner in the same
        ' container.
        If Belreno.PM.MainLevel.ObsInfoCallOutTimeFormatIsDecimals Then
            ObsInfoCallOut_Decimals_RB.Checked = True
        Else
            ObsInfoCallOut_hhmmss_RB.Checked = True
        End If

        DotSize_CB.Checked = Belreno.PM.MainLevel.UseDotSize
        DotSize_UD.Value = Belreno.PM.MainLevel.DotSize
        CloseWithoutConfirmation_CB.Checked = Belreno.PM.MainLevel.CloseWithoutConfirmation
        BrightnessBlackBorder_CB.Checked = Belreno.PM.MainLevel.BrightnessBlackBorder

        ZTFLasairUserToken_TB.Text = Belreno.PM.MainLevel.ZTFLasairUserToken

        ByPassInternetCheck_CB.Checked = Belreno.PM.MainLevel.ByPassInternetCheck

        ' Sets the test button state from the values just loaded, since the email handlers that
        ' would do this are muted at this point.
        UpDateEmailUI()

        Loading = True

    End Sub

    Private Sub TimeSignificantDigits_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TimeSignificantDigits_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.TimeSignificantDigits = Convert.ToInt16(TimeSignificantDigits_UD.Value)

    End Sub

    Private Sub PhaseSignificantDigits_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles PhaseSignificantDigits_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.PhaseSignificantDigits = Convert.ToInt16(PhaseSignificantDigits_UD.Value)

    End Sub

    Private Sub FrequencySignificantDigits_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FrequencySignificantDigits_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.FrequencySignificantDigits = Convert.ToInt16(FrequencySignificantDigits_UD.Value)

    End Sub

    Private Sub ThetaSignificantDigits_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ThetaSignificantDigits_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.ThetaSignificantDigits = Convert.ToInt16(ThetaSignificantDigits_UD.Value)

    End Sub

    Private Sub BrightnessSignificantDigitis__UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles BrightnessSignificantDigitis_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.BrightnessSignificantDigits = Convert.ToInt16(BrightnessSignificantDigitis_UD.Value)

    End Sub

    Private Sub Email_SMTP_TB_TextChanged(sender As System.Object, e As System.EventArgs) Handles Email_SMTP_TB.TextChanged

        ' SMTP host and port are stored on every keystroke, while user name, password and
        ' from-address are stored only when their box loses focus.
        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailSMTP = Email_SMTP_TB.Text
        UpDateEmailUI()

    End Sub

    Private Sub Email_Port_TB_TextChanged(sender As System.Object, e As System.EventArgs) Handles Email_Port_TB.TextChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailPort = Email_Port_TB.Text
        UpDateEmailUI()

    End Sub

    Private Sub Email_SSL_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Email_SSL_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailSSLChecked = Email_SSL_CB.Checked

    End Sub

    Private Sub Email_Authenticate_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Email_Authenticate_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailAuthenticateChecked = Email_Authenticate_CB.Checked

    End Sub

    Private Sub Email_UserName_TB_LostFocus(sender As Object, e As EventArgs) Handles Email_UserName_TB.LostFocus

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailUserName = Email_UserName_TB.Text
        UpDateEmailUI()

    End Sub

    Private Sub Email_Password_TB_LostFocus(sender As Object, e As EventArgs) Handles Email_Password_TB.LostFocus

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.EmailPassWord = Email_Password_TB.Text
        UpDateEmailUI()

    End Sub

    Private Sub Email_FromAddress_TB_LostFocus(sender As Object, e As EventArgs) Handles Email_FromAddress_TB.LostFocus

        If Not Loading Then Exit Sub
        ' An address that fails Base.IsValidEmail is blanked both in the box and in MainLevel. An
        ' empty from-address then disables the test button through UpDateEmailUI.
        If Base.IsValidEmail(Email_FromAddress_TB.Text) = False Then Email_FromAddress_TB.Text = ""
        Belreno.PM.MainLevel.EmailFromAddress = Email_FromAddress_TB.Text
        UpDateEmailUI()

    End Sub

    Private Sub Email_Test_BTN_Click(sender As System.Object, e As System.EventArgs) Handles Email_Test_BTN.Click

        Try

            ' The send call fills this with a status text that decides which dialog is shown
            ' below.
            Dim ErrorMessage As String = ""
            Update_Lbl.Text = ""
            Update_Lbl.Visible = True
            ' Pushes the current MainLevel email settings into the email system before connecting,
            ' so edits made in this window are used without saving.
            Belreno.SetEmailSystemVariables()
            Belreno.EmailServer.Connect(Update_Lbl)
            ' The test message goes to the configured user name as recipient, with the same text
            ' as subject and body.
            Belreno.EmailServer.SendEmail(Belreno.PM.MainLevel.EmailUserName, "Belreno test message", "Belreno test message", "", ErrorMessage)
            Belreno.EmailServer.DisConnect()
            Update_Lbl.Text = ""
            Update_Lbl.Visible = False
            ' Under Option Compare Text this match ignores case; any other text, including an
            ' empty one, is shown as an error.
            If ErrorMessage = "Your email has been succesfully sent." Then
                MsgBox(ErrorMessage, MsgBoxStyle.OkOnly, "Success")
            Else
                MsgBox(ErrorMessage, MsgBoxStyle.Critical, "Error")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enables the test button only when all five email fields in MainLevel are non-empty; it reads
    ''' the stored values, not the boxes, so text not yet committed by LostFocus does not count.
    ''' </summary>
    Private Sub UpDateEmailUI()

        Email_Test_BTN.Enabled = ((Belreno.PM.MainLevel.EmailUserName <> "") AndAlso (Belreno.PM.MainLevel.EmailSMTP <> "") AndAlso (Belreno.PM.MainLevel.EmailPort <> "") AndAlso (Belreno.PM.MainLevel.EmailFromAddress <> "") _
                                  AndAlso (Belreno.PM.MainLevel.EmailPassWord <> ""))

    End Sub

    ''' <summary>
    ''' This handler has no Loading guard, so it also runs while UpDateGUI fills the box. It then
    ''' writes back the same stored value and keeps the threshold box enabled only while optimized
    ''' rendering is on.
    ''' </summary>
    Private Sub Optimize_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Optimize_CB.CheckedChanged

        Optimize_UD.Enabled = Optimize_CB.Checked
        Belreno.PM.MainLevel.OptimizedRendering = Optimize_CB.Checked

    End Sub

    Private Sub Optimize_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles Optimize_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.OptimizedRenderingTreshold = Convert.ToInt64(Optimize_UD.Value)

    End Sub

    Private Sub PhaseWinNbrBins_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles PhaseWinNbrBins_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.PhaseWinNbrBins = Convert.ToInt32(PhaseWinNbrBins_UD.Value)


    End Sub

    Private Sub PhaseWinNbrCovers_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles PhaseWinNbrCovers_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.PhaseWinNbrCovers = Convert.ToInt32(PhaseWinNbrCovers_UD.Value)


    End Sub

    ''' <summary>
    ''' Neither radio handler tests Checked: this one stores True on both check and uncheck, and its
    ''' partner stores False the same way.
    ''' </summary>
    Private Sub ObsInfoCallOut_Decimals_RB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ObsInfoCallOut_Decimals_RB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.ObsInfoCallOutTimeFormatIsDecimals = True

    End Sub

    Private Sub ObsInfoCallOut_hhmmss_RB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ObsInfoCallOut_hhmmss_RB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.ObsInfoCallOutTimeFormatIsDecimals = False

    End Sub

    Private Sub Redraw1_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Redraw1_Btn.Click

        ' Saves the settings before every window is redrawn with them; Redraw2_Btn does the same.
        Belreno.PM.SaveMemoryNow()
        Belreno.ReDrawWins()

    End Sub

    Private Sub BrightnessBlackBorder_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles BrightnessBlackBorder_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.BrightnessBlackBorder = BrightnessBlackBorder_CB.Checked


    End Sub

    Private Sub DotSize_UD_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DotSize_UD.ValueChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.DotSize = Convert.ToInt32(DotSize_UD.Value)


    End Sub

    Private Sub DotSize_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles DotSize_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.UseDotSize = DotSize_CB.Checked


    End Sub

    Private Sub Redraw2_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Redraw2_Btn.Click

        Belreno.PM.SaveMemoryNow()
        Belreno.ReDrawWins()

    End Sub

    Private Sub CloseWithoutConfirmation_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CloseWithoutConfirmation_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.CloseWithoutConfirmation = CloseWithoutConfirmation_CB.Checked

    End Sub

    Private Sub ZTFLasairUserToken_TB_LostFocus(sender As Object, e As EventArgs) Handles ZTFLasairUserToken_TB.LostFocus

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.ZTFLasairUserToken = ZTFLasairUserToken_TB.Text
        ' Unlike most settings here, the token is saved as soon as the box loses focus rather than
        ' waiting for close or a redraw.
        Belreno.PM.SaveMemoryNow()

    End Sub

    Private Sub ByPassInternetCheck_CB_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ByPassInternetCheck_CB.CheckedChanged

        If Not Loading Then Exit Sub
        Belreno.PM.MainLevel.ByPassInternetCheck = ByPassInternetCheck_CB.Checked
        ' Saved immediately as well, so the choice is kept even if the window is not closed
        ' normally.
        Belreno.PM.SaveMemoryNow()

    End Sub

End Class
