Option Compare Text

''' <summary>
''' Cleans the LP report file a window was read from: the observations made inactive in the window
''' are removed from the file's data lines (and from the window). The file can be marked as
''' cleaned and given a comment; both lines go right after the file's second line, where the
''' report reader skips free text. The choices are kept in PM.CleanReportFiles.
''' </summary>
Public Class CleanLPReportFileForm

    Private ParentObsWinForm As ObsWindowForm
    Private Const CleanedMark As String = "# Cleaned "
    Private Const CommentMark As String = "# "

    ' The MDI parent is given here, before the window exists: set in Load, Mono left the form unshown.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub CleanLPReportFileForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub CleanLPReportFileForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not IsNothing(ParentObsWinForm) Then ParentObsWinForm.CleanLPReportFileFormVisible = False
    End Sub

    Private Sub CleanLPReportFileForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    Public Sub Initialize_Form(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            File_TB.Text = ParentObsWinForm.ParentObsWin.LPReportFile
            Comment_TB.Text = Belreno.PM.CleanReportFiles.CommentField
            MarkAsCleaned_CB.Checked = Belreno.PM.CleanReportFiles.MarkFileAsCleaned
            Dim Inactive As Integer = ParentObsWinForm.ParentObsWin.GetObservationList(False).Where(Function(o) Not o.Active).Count
            Inactive_Lbl.Text = Inactive & " inactive observation(s) will be removed from the file."
            Text = "Clean LP report file of " & ParentObsWinForm.Text
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The data lines follow the "T (JD)" header, or in a report in the AAVSO extended format are
    ''' the lines that are no comment (JD and filter in the 2nd and 5th field); a line is dropped
    ''' when the window holds an inactive observation with its JD and filter.
    ''' </summary>
    Public Function CleanReportFile(ByVal FilePath As String) As Integer
        Dim Inactive As List(Of ObsSet.Observation) = ParentObsWinForm.ParentObsWin.GetObservationList(False).Where(Function(o) Not o.Active).ToList
        GetFilters(FilePath)
        Dim FilterPos As Integer = GetCalibrator(FilePath)
        Dim Lines As String() = System.IO.File.ReadAllLines(FilePath)
        Dim Result As New List(Of String)
        Dim InData As Boolean = False
        Dim Removed As Integer = 0
        Dim AAVSODelimiter As String = If(IsItLesveP_AAVSO_FileFormat(FilePath), IdentifyDelimiter(FilePath), "")
        Dim IsInactive = Function(JDText As String, Filter As String) As Boolean
                             Dim JD As Double
                             Return Double.TryParse(JDText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, JD) AndAlso
                                 Inactive.Any(Function(o) Math.Abs(o.jd - JD) < 0.000001 AndAlso o.Filter = Filter)
                         End Function
        For i As Integer = 0 To Lines.Length - 1
            Dim OneLine As String = Lines(i)
            If i = 2 Then
                If MarkAsCleaned_CB.Checked Then Result.Add(CleanedMark & Now.ToString("yyyy-MM-dd HH:mm"))
                If Comment_TB.Text.Trim <> "" Then Result.Add(CommentMark & Comment_TB.Text.Trim)
            End If
            Dim Fields As String() = If(AAVSODelimiter = "" OrElse Not NotCommentLine(OneLine), {}, OneLine.Split(AAVSODelimiter))
            If (Fields.Length > 4 AndAlso IsInactive(Fields(1).Trim, Fields(4).Trim)) OrElse
               (InData AndAlso OneLine.Trim <> "" AndAlso IsInactive(Base.RemoveExtraSpacesFromString(OneLine.Trim).Split(" "c)(0), GetField(OneLine.Trim, FilterPos))) Then
                Removed += 1
                Continue For
            End If
            If OneLine.Contains("T (JD)") Then InData = True
            Result.Add(OneLine)
        Next
        System.IO.File.WriteAllLines(FilePath, Result)
        Return Removed
    End Function

    Private Sub Clean_Btn_Click(sender As Object, e As EventArgs) Handles Clean_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            Dim FilePath As String = ParentObsWinForm.ParentObsWin.LPReportFile
            If String.IsNullOrEmpty(FilePath) OrElse Not System.IO.File.Exists(FilePath) Then
                MsgBox("The LP report file " & FilePath & " was not found.", MsgBoxStyle.Exclamation, Text)
                Exit Sub
            End If
            Belreno.PM.CleanReportFiles.CommentField = Comment_TB.Text
            Belreno.PM.CleanReportFiles.MarkFileAsCleaned = MarkAsCleaned_CB.Checked
            set_wait_cursor(True)
            Dim Removed As Integer = CleanReportFile(FilePath)
            ParentObsWinForm.ParentObsWin.DeleteInactiveObservationsAllObsSets()
            ParentObsWinForm.RedrawObsWin(True)
            set_wait_cursor(False)
            MsgBox(Removed & " observation line(s) removed from " & FilePath, MsgBoxStyle.Information, Text)
            Close()
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

End Class
