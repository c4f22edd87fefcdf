Option Compare Text

''' <summary>
''' The phase points of one PhaseWindowForm as text, one line per observation sorted by phase:
''' phase, brightness and JD separated by tabs, with the digits set in the settings. The text can
''' be copied to the clipboard or saved to a file.
''' </summary>
Public Class PhaseWinTextualViewForm

    Public ParentPhaseWinForm As PhaseWindowForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PhaseWinTextualViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Starts off screen; the caller places it beside the phase window after Show.
            StartPosition = FormStartPosition.Manual
            Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.MdiParent = Belreno
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PhaseWinTextualViewForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ParentPhaseWinForm.PhaseWinTextualViewFormVisible = False
            Me.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PhaseWinTextualViewForm_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        BringToFront()
    End Sub

    Public Sub InitAfterLoading(ByVal pPhaseWinForm As PhaseWindowForm)
        Try
            ParentPhaseWinForm = pPhaseWinForm
            ParentPhaseWinForm.PhaseWinTextualViewFormVisible = True
            Text = "Textual view of " & ParentPhaseWinForm.Text
            Points_TB.Text = GetPhasePointsText()
            Points_TB.SelectionStart = 0
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Function GetPhasePointsText() As String
        Dim pdigits As Integer = Belreno.PM.MainLevel.PhaseSignificantDigits
        Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
        Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
        Dim Text As New System.Text.StringBuilder
        Text.AppendLine("Phase" & vbTab & "Brightness" & vbTab & "JD")
        For Each P As PhaseWindow.pPhasePoint In ParentPhaseWinForm.ParentPhaseWin.PhasePoints.OrderBy(Function(x) x.phase)
            Text.AppendLine(Base.FormatDecimals(Math.Round(P.phase, pdigits), pdigits) & vbTab &
                            Base.FormatDecimals(Math.Round(P.mag, bdigits), bdigits) & vbTab &
                            Base.FormatDecimals(Math.Round(P.jd, tdigits), tdigits))
        Next
        Return Text.ToString
    End Function

    Private Sub Copy_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Copy_Btn.Click
        Try
            Clipboard.SetText(Points_TB.Text)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the text as UTF-8 without a byte order mark, overwriting an existing file. The folder
    ''' is the one of the last export.
    ''' </summary>
    Private Sub Save_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Save_Btn.Click
        Try
            Dim SaveFileDlg As New SaveFileDialog
            SaveFileDlg.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            SaveFileDlg.RestoreDirectory = True
            If Belreno.PM.ExportForm.ExportObsFilePath = "" Then
                SaveFileDlg.InitialDirectory = Belreno.DocumentsFolder
            Else
                SaveFileDlg.InitialDirectory = Base.NormalizeFolderPath(Base.GetFilePath(Belreno.PM.ExportForm.ExportObsFilePath))
            End If
            If SaveFileDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Belreno.PM.ExportForm.ExportObsFilePath = SaveFileDlg.FileName
            System.IO.File.WriteAllText(SaveFileDlg.FileName, Points_TB.Text, New System.Text.UTF8Encoding(False))
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
