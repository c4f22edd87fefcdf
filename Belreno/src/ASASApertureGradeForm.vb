Option Compare Text

''' <summary>
''' For an ASAS-3 window: which apertures (the file's magnitude columns, kept as the observations'
''' filter) and which photometric grades A-D (kept as the observations' code) are shown, and the
''' colour of each grade. The choices are the window's ASASFilterVisibility, ASASGradesVisible and
''' ASASGradesColors.
''' </summary>
Public Class ASASApertureGradeForm

    Private ParentObsWinForm As ObsWindowForm

    ' The MDI parent is given here, before the window exists: set in Load, Mono failed ("Specified cast is not valid").
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ASASApertureGradeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub ASASApertureGradeForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.ASASApertureColorGradeFormVisible = False
    End Sub

    Private Sub ASASApertureGradeForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    Private Function GradeCheckBoxes() As CheckBox()
        Return {GradeA_CB, GradeB_CB, GradeC_CB, GradeD_CB}
    End Function

    Private Function GradeColorButtons() As Button()
        Return {GradeA_Color_Btn, GradeB_Color_Btn, GradeC_Color_Btn, GradeD_Color_Btn}
    End Function

    Public Sub Initialize_Form(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            Text = "ASAS apertures and grades of " & ParentObsWinForm.Text
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Apertures_CLB.Items.Clear()
            If Not IsNothing(ObsWin.ASASFilterNames) Then
                For Each Aperture As String In ObsWin.ASASFilterNames
                    Apertures_CLB.Items.Add(Aperture, ObsWin.IsAPASSFilterActiveInObsWin(Aperture))
                Next
            End If
            For i As Integer = 0 To 3
                GradeCheckBoxes(i).Checked = ObsWin.ASASGradesVisible(i)
                GradeColorButtons(i).BackColor = ObsWin.ASASGradesColors(i)
            Next
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub GradeColor_Btn_Click(sender As Object, e As EventArgs) Handles GradeA_Color_Btn.Click, GradeB_Color_Btn.Click, GradeC_Color_Btn.Click, GradeD_Color_Btn.Click
        Dim Btn As Button = CType(sender, Button)
        Using Dlg As New ColorDialog
            Dlg.Color = Btn.BackColor
            If Dlg.ShowDialog(Me) = DialogResult.OK Then Btn.BackColor = Dlg.Color
        End Using
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim Visibility(Apertures_CLB.Items.Count - 1) As FilterNameVisibility
            For i As Integer = 0 To Apertures_CLB.Items.Count - 1
                Visibility(i).FilterName = CStr(Apertures_CLB.Items(i))
                Visibility(i).Visible = Apertures_CLB.GetItemChecked(i)
            Next
            ObsWin.ASASFilterVisibility = Visibility
            For i As Integer = 0 To 3
                ObsWin.ASASGradesVisible(i) = GradeCheckBoxes(i).Checked
                ObsWin.ASASGradesColors(i) = GradeColorButtons(i).BackColor
            Next
            ObsWin.ObsWindowSetToChanged()
            ParentObsWinForm.RedrawObsWin(True)
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        Apply_Btn.PerformClick()
        Close()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
