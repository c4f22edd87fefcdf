''' <summary>
''' The epoch (JD of phase 0) of a period window: the centre of the observations unless the user
''' sets one. Applying it updates the info box and an open phase window.
''' </summary>
Public Class PerEpochForm

    Private ParentInfoForm As PerWinInfoForm
    Private PW As PerWindow
    Private PhaseWinForm As PhaseWindowForm

    ' Mono fails to activate a form whose MdiParent is first set inside its Load.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub PerEpochForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
    End Sub

    Private Sub PerEpochForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentInfoForm) Then ParentInfoForm.EpochFormVisible = False
    End Sub

    Public Sub InitEpochForm(ByVal InfoForm As PerWinInfoForm)
        Dim PerWinForm As PerWindowForm = If(IsNothing(InfoForm.ParentPerWinForm), InfoForm.ParentPhaseWinForm.ParentPerWinForm, InfoForm.ParentPerWinForm)
        Init(InfoForm, PerWinForm.ParentPerWin, If(PerWinForm.PhaseWinFormVisible, PerWinForm.PhaseWinForm, Nothing))
    End Sub

    Public Sub InitWWZEpochForm(ByVal InfoForm As PerWinInfoForm)
        Dim WWZForm As WWZPerWindowForm = InfoForm.ParentWWZPerWinForm
        Init(InfoForm, WWZForm.ParentPerWin, If(WWZForm.PhaseWinFormVisible, WWZForm.PhaseWinForm, Nothing))
    End Sub

    Private Sub Init(ByVal InfoForm As PerWinInfoForm, ByVal PerWin As PerWindow, ByVal PhaseForm As PhaseWindowForm)
        Try
            ParentInfoForm = InfoForm
            ParentInfoForm.EpochFormVisible = True
            PW = PerWin
            PhaseWinForm = PhaseForm
            Text = "Epoch - " & InfoForm.Text
            ShowValues()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ShowValues()
        Dim Digits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Center_TB.Text = FormatDecimals(Math.Round(PW.GetCenterOfObservations(), Digits), Digits)
        UserDefined_CB.Checked = PW.UserDefinedEpoch
        Epoch_TB.Text = FormatDecimals(Math.Round(If(PW.UserDefinedEpoch, PW.UserDefinedEpochValue, PW.GetCenterOfObservations()), Digits), Digits)
        Epoch_TB.Enabled = PW.UserDefinedEpoch
        Used_TB.Text = FormatDecimals(Math.Round(PW.GetEpoch(), Digits), Digits)
    End Sub

    Private Sub UserDefined_CB_CheckedChanged(sender As Object, e As EventArgs) Handles UserDefined_CB.CheckedChanged
        Epoch_TB.Enabled = UserDefined_CB.Checked
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            If UserDefined_CB.Checked Then
                If Not IsValidJD(Epoch_TB.Text) Then
                    Epoch_TB.SelectAll()
                    Exit Sub
                End If
                PW.UserDefinedEpochValue = CDbl(Epoch_TB.Text)
            End If
            PW.UserDefinedEpoch = UserDefined_CB.Checked
            ShowValues()
            ParentInfoForm.UpdateWindow()
            If Not IsNothing(PhaseWinForm) AndAlso Not PhaseWinForm.IsDisposed Then
                PhaseWinForm.SetNewTitle()
                PhaseWinForm.RefreshPhaseWindowForm()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
