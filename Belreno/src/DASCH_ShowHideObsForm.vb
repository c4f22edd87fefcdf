Option Compare Text

''' <summary>
''' Hides the DASCH observations of a window by their plate flags: one check box per AFLAGS bit
''' (31) and per QFLAGS bit (13). The checked bits form the window's filter strings, most
''' significant bit on the left, which File_DASCH.FlagsPassFilter compares with each observation's flags.
''' </summary>
Public Class DASCH_ShowHideObsForm

    Private ParentObsWinForm As ObsWindowForm

    ' The MDI parent is given here, before the window exists: set in Load, Mono failed ("Specified cast is not valid").
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub DASCH_ShowHideObsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub DASCH_ShowHideObsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.DaschAflagsSelectorFormVisible = False
    End Sub

    Private Sub DASCH_ShowHideObsForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>
    ''' Shows the window's filters, or the last ones used when the window has none yet.
    ''' </summary>
    Public Sub Initialize_Form(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            Text = "DASCH flags of " & ParentObsWinForm.Text
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            FillList(AFlags_CLB, "AFLAGS", Belreno.DaschAflagsHideDefault.Length,
                     If(ObsWin.DASCH_AFLAGS_Filter = ObsWindow.sNone, Belreno.PM.MainLevel.LatestDaschAflagsHide, ObsWin.DASCH_AFLAGS_Filter))
            FillList(QFlags_CLB, "QFLAGS", Belreno.DaschQflagsHideDefault.Length,
                     If(ObsWin.DASCH_QFLAGS_Filter = ObsWindow.sNone, Belreno.PM.MainLevel.LatestDaschQflagsHide, ObsWin.DASCH_QFLAGS_Filter))
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Item i is bit i (value 2^i); it is the i-th character from the right of the filter.</summary>
    Private Sub FillList(ByVal CLB As CheckedListBox, ByVal FlagName As String, ByVal Bits As Integer, ByVal Filter As String)
        CLB.Items.Clear()
        For i As Integer = 0 To Bits - 1
            Dim Pos As Integer = Filter.Length - i
            CLB.Items.Add(FlagName & " bit " & i & " (" & CLng(2 ^ i) & ")", Pos >= 1 AndAlso Mid(Filter, Pos, 1) = "1")
        Next
    End Sub

    Private Function FilterString(ByVal CLB As CheckedListBox) As String
        Dim Chars As New System.Text.StringBuilder
        For i As Integer = CLB.Items.Count - 1 To 0 Step -1
            Chars.Append(If(CLB.GetItemChecked(i), "1", "0"))
        Next
        Return Chars.ToString
    End Function

    Private Sub SetChecks(ByVal CLB As CheckedListBox, ByVal Filter As String)
        For i As Integer = 0 To CLB.Items.Count - 1
            Dim Pos As Integer = Filter.Length - i
            CLB.SetItemChecked(i, Pos >= 1 AndAlso Mid(Filter, Pos, 1) = "1")
        Next
    End Sub

    Private Sub Recommended_Btn_Click(sender As Object, e As EventArgs) Handles Recommended_Btn.Click
        SetChecks(AFlags_CLB, Belreno.DaschAflagsRejection)
        SetChecks(QFlags_CLB, Belreno.DaschQflagsRejection)
    End Sub

    Private Sub None_Btn_Click(sender As Object, e As EventArgs) Handles None_Btn.Click
        SetChecks(AFlags_CLB, Belreno.DaschAflagsHideDefault)
        SetChecks(QFlags_CLB, Belreno.DaschQflagsHideDefault)
    End Sub

    Private Sub Apply_Btn_Click(sender As Object, e As EventArgs) Handles Apply_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
            ObsWin.DASCH_AFLAGS_Filter = FilterString(AFlags_CLB)
            ObsWin.DASCH_QFLAGS_Filter = FilterString(QFlags_CLB)
            Belreno.PM.MainLevel.LatestDaschAflagsHide = ObsWin.DASCH_AFLAGS_Filter
            Belreno.PM.MainLevel.LatestDaschQflagsHide = ObsWin.DASCH_QFLAGS_Filter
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
