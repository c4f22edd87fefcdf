Option Compare Text

''' <summary>
''' Cleans the LP report files of all open observation windows at once: each file is cleaned by
''' CleanLPReportFileForm's own routine (inactive observations removed, optional cleaned mark and
''' comment), then its window drops the inactive observations or, if chosen, closes. The choices
''' are kept in PM.CleanAllReportFiles.
''' </summary>
Public Class CleanAllLPReportFilesForm

    ' Set in Load, the MDI parent crashed Mono; it is given before the window exists.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub CleanAllLPReportFilesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub CleanAllLPReportFilesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Belreno.CleanAllLPReportFilesFormVisible = False
        StoreSettings()
    End Sub

    Private Sub CleanAllLPReportFilesForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Public Sub InitializeForm()
        Comment_TB.Text = Belreno.PM.CleanAllReportFiles.CommentField
        MarkAsCleaned_CB.Checked = Belreno.PM.CleanAllReportFiles.MarkFileAsCleaned
        CloseObsWin_CB.Checked = Belreno.PM.CleanAllReportFiles.CloseObsWinWhenCleaned
        Files_LB.Items.Clear()
        For Each ObsWin As ObsWindow In LPReportObsWins()
            Files_LB.Items.Add(ObsWin.LPReportFile)
        Next
    End Sub

    Private Sub StoreSettings()
        Belreno.PM.CleanAllReportFiles.CommentField = Comment_TB.Text
        Belreno.PM.CleanAllReportFiles.MarkFileAsCleaned = MarkAsCleaned_CB.Checked
        Belreno.PM.CleanAllReportFiles.CloseObsWinWhenCleaned = CloseObsWin_CB.Checked
    End Sub

    ''' <summary>The open observation windows read from an LP report file (a copy, as windows may close while cleaning).</summary>
    Private Function LPReportObsWins() As List(Of ObsWindow)
        Return My.Forms.Belreno.ObsWins.Where(Function(w) w.IsLPReportFileLightCurve AndAlso Not String.IsNullOrEmpty(w.LPReportFile)).ToList
    End Function

    Private Sub Clean_Btn_Click(sender As Object, e As EventArgs) Handles Clean_Btn.Click
        Dim Cleaned As Integer = 0
        Dim Removed As Integer = 0
        Dim Missing As New List(Of String)
        Try
            StoreSettings()
            Base.set_wait_cursor(True)
            For Each ObsWin As ObsWindow In LPReportObsWins()
                If Not IO.File.Exists(ObsWin.LPReportFile) Then
                    Missing.Add(ObsWin.LPReportFile)
                    Continue For
                End If
                Using Cleaner As New CleanLPReportFileForm
                    Cleaner.Initialize_Form(ObsWin.ObsWinForm)
                    Cleaner.Comment_TB.Text = Comment_TB.Text
                    Cleaner.MarkAsCleaned_CB.Checked = MarkAsCleaned_CB.Checked
                    Removed += Cleaner.CleanReportFile(ObsWin.LPReportFile)
                End Using
                Cleaned += 1
                If CloseObsWin_CB.Checked Then
                    ObsWin.ObsWinForm.Close()
                Else
                    ObsWin.DeleteInactiveObservationsAllObsSets()
                    ObsWin.ObsWinForm.RedrawObsWin(True)
                End If
            Next
            Base.set_wait_cursor(False)
        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
        Dim Report As String = Cleaned & " LP report file(s) cleaned, " & Removed & " observation line(s) removed."
        If Missing.Count > 0 Then Report &= vbCrLf & "Not found: " & String.Join(", ", Missing)
        MsgBox(Report, MsgBoxStyle.Information, "Clean all LP report files")
        ' Closing the last LP report window closes this form already.
        If Not Me.IsDisposed Then Me.Close()
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Me.Close()
    End Sub

End Class
