' Exports data from one of three parent windows to a delimited UTF-8 text file: frequency or
' period against theta from a PerWindowForm, phase, magnitude and JD from a PhaseWindowForm, or
' date, time and JD from a TransitEphemerisCalculator. A LoadData overload picks the source, sets
' that parent's ExportFormVisible flag and fills the controls from Belreno.PM.ExportForm. Control
' edits write straight back to those settings, and the export reads path and separator from the
' settings rather than from the controls. TrCalcFormIsParent and ParentPhaseIsParent choose the
' branch; when both are false the periodogram parent is assumed. Exporting or closing clears the
' parent's flag, saves the settings and disposes the form.
Option Compare Text
Imports System.IO


Public Class PerWinExportForm

    ''' <summary>
    ''' Only the LoadData overload for the matching parent type assigns these references, so the
    ''' branch flags must agree with which one is set.
    ''' </summary>
    Public ParentPerWinForm As PerWindowForm, ParentPhaseWinForm As PhaseWindowForm
    Dim ParentTrCalcForm As TransitEphemerisCalculator, TrCalcFormIsParent As Boolean = False, ParentPhaseIsParent As Boolean = False
    ''' <summary>
    ''' FillingData is True while LoadData fills the controls, which keeps the change handlers from
    ''' writing the control values back into the stored settings.
    ''' </summary>
    Dim ParentPerWin As PerWindow, ParentPhaseWin As PhaseWindow, FillingData As Boolean = False

    Private Sub Export_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.StartPosition = FormStartPosition.Manual
            ' The top-left corner is placed at the primary screen's full width and height before
            ' the form becomes an MDI child of Belreno; any error here is swallowed.
            Dim loc As Point = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = loc
            Me.MdiParent = Belreno
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Export_Form_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Settings are saved and the cursor reset before the owning parent is told the export
            ' form is gone; any exception skips the remaining steps silently.
            Belreno.PM.SaveMemoryNow()
            Call set_wait_cursor(False)
            If TrCalcFormIsParent Then
                ParentTrCalcForm.ExportFormVisible = False
            ElseIf ParentPhaseIsParent Then
                ParentPhaseWinForm.ExportFormVisible = False
            Else
                ParentPerWinForm.ExportFormVisible = False
            End If
            Me.Dispose()
            Call W_ResetWaitCursor()
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A click brings this form in front of the other MDI children.
    ''' </summary>
    Private Sub PerWinExportForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub
    Public Sub LoadData(PPerWinForm As PerWindowForm)
        Try
            ' Settings are reloaded from file first so the controls show the last saved path and
            ' separator.
            Belreno.PM.ReadMemoryFromFile()
            ParentPerWinForm = PPerWinForm
            ParentPerWin = ParentPerWinForm.ParentPerWin
            ParentPerWinForm.ExportFormVisible = True
            FillingData = True
            Delimiter_CB.SelectedItem = Belreno.PM.ExportForm.ExportPerSeparator
            ExportFileName_TB.Text = Belreno.PM.ExportForm.ExportPerfilePath
            Me.Text = "Export Phase File"
            FillingData = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The phase and periodogram overloads share the same stored path and separator settings, so
    ''' the last file chosen in either is offered in both.
    ''' </summary>
    Public Sub LoadData(PPhaseWinForm As PhaseWindowForm)
        Try
            Belreno.PM.ReadMemoryFromFile()
            ParentPhaseWinForm = PPhaseWinForm
            ParentPhaseWin = ParentPhaseWinForm.ParentPhaseWin
            ParentPhaseWinForm.ExportFormVisible = True
            FillingData = True
            ParentPhaseIsParent = True
            Delimiter_CB.SelectedItem = Belreno.PM.ExportForm.ExportPerSeparator
            ExportFileName_TB.Text = Belreno.PM.ExportForm.ExportPerfilePath
            Me.Text = "Export Transit Time File"
            FillingData = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other overloads, this one does not reload settings from file and uses the values
    ''' already in memory.
    ''' </summary>
    Public Sub LoadData(pTrCalcForm As TransitEphemerisCalculator)
        Try
            ParentTrCalcForm = pTrCalcForm
            ParentTrCalcForm.ExportFormVisible = True
            Me.Text = "Transit Ephemeris List"
            TrCalcFormIsParent = True
            FillingData = True
            Delimiter_CB.SelectedItem = Belreno.PM.ExportForm.ExportPerSeparator
            ExportFileName_TB.Text = Belreno.PM.ExportForm.ExportPerfilePath
            FillingData = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Export_Btn_Click(sender As Object, e As EventArgs) Handles Export_Btn.Click
        Try
            ' ExportFile logs its own errors, so the Catch below mostly sees failures while
            ' clearing the parent flag or saving; it repeats the same cleanup and then logs.
            Call ExportFile()
            If TrCalcFormIsParent Then
                ParentTrCalcForm.ExportFormVisible = False
            ElseIf ParentPhaseIsParent Then
                ParentPhaseWinForm.ExportFormVisible = False
            Else
                ParentPerWinForm.ExportFormVisible = False
            End If
            Belreno.PM.SaveMemoryNow()
            Me.Dispose()
        Catch ex As Exception
            MsgBox("Unexpected error!", vbCritical, "Error")
            If TrCalcFormIsParent Then
                ParentTrCalcForm.ExportFormVisible = False
            ElseIf ParentPhaseIsParent Then
                ParentPhaseWinForm.ExportFormVisible = False
            Else
                ParentPerWinForm.ExportFormVisible = False
            End If
            Belreno.PM.SaveMemoryNow()
            Me.Dispose()
            LogException(ex, False)
        End Try
    End Sub
    Private Sub ExportFile()
        Try
            If TrCalcFormIsParent Then
                ExportTrCalculatorFile()
                Exit Sub
            End If
            If ParentPhaseIsParent Then
                ExportPhaseFile()
                Exit Sub
            End If
            ' Passing False gives UTF-8 without a byte-order mark, and the False argument on the
            ' next line overwrites any existing file instead of appending.
            Dim UTF8 As New System.Text.UTF8Encoding(False)
            Dim FILE_NAME As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Belreno.PM.ExportForm.ExportPerfilePath, False, UTF8)
            set_wait_cursor(True)
            ' In time units each frequency is written as its period 1/f, e.g. 0.25 becomes 4, and
            ' the indices run backwards. With Count 4 the time branch writes indices 3, 2, 1 and
            ' the other branch writes 1, 2, 3. Index 0 is skipped in both.
            If ParentPerWin.UnitIsTime = True Then
                For k As Int64 = ParentPerWin.Frequencies.Count - 1 To 1 Step -1
                    Call Write_To_File(1 / ParentPerWin.Frequencies(k), ParentPerWin.Thetas(k), FILE_NAME)
                Next
            Else
                For k As Int64 = 1 To ParentPerWin.Frequencies.Count - 1
                    Call Write_To_File(ParentPerWin.Frequencies(k), ParentPerWin.Thetas(k), FILE_NAME)
                Next
            End If
            set_wait_cursor(False)
            FILE_NAME.Close()
            MsgBox("Export is successfully completed.", MsgBoxStyle.OkOnly, "Result")
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' A z of exactly -1.0 is the sentinel for a two-column line, so a real third value of -1.0 is
    ''' dropped. Numbers are turned into text by the &amp; operator under the current culture, e.g.
    ''' x=2, y=0.5 with Comma gives "2,0.5".
    ''' </summary>
    Private Sub Write_To_File(x As Double, y As Double, writer As StreamWriter, Optional z As Double = -1.0)
        Dim CharSep As String = Separator_Selector(Belreno.PM.ExportForm.ExportPerSeparator)
        Dim PointLine As String
        If z = -1.0 Then
            PointLine = x & CharSep & y
        Else
            PointLine = x & CharSep & y & CharSep & z
        End If
        Call writer.WriteLine(PointLine.Trim)
    End Sub
    Private Sub ExportTrCalculatorFile()
        Try
            Dim UTF8 As New System.Text.UTF8Encoding(False)
            Dim FILE_NAME As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Belreno.PM.ExportForm.ExportPerfilePath, False, UTF8)
            Dim CharSep As String = Separator_Selector(Belreno.PM.ExportForm.ExportPerSeparator)
            Dim LineString = ""
            Dim LineJD As Double
            Dim LineTime As Date
            Dim TRRound As Int32 = Belreno.PM.MainLevel.TimeSignificantDigits
            set_wait_cursor(True)
            ' The loop stops at Count - 2, so the last epoch is never written; with 5 epochs,
            ' indices 0 to 3 are exported.
            For i As Int64 = 0 To ParentTrCalcForm.TransitEpochs.Count - 2
                LineJD = ParentTrCalcForm.TransitEpochs(i)
                LineTime = JDToDate(LineJD)
                ' Each line holds the short date, the time of day and the JD rounded and formatted
                ' to TimeSignificantDigits decimals.
                LineString = LineTime.Date.ToShortDateString() & CharSep & LineTime.TimeOfDay.ToString() & CharSep & FormatDecimals(Math.Round(LineJD, TRRound), CShort(TRRound))
                Call FILE_NAME.WriteLine(LineString.Trim)
            Next
            set_wait_cursor(False)
            FILE_NAME.Close()
            MsgBox("Export is successfully completed.", MsgBoxStyle.OkOnly, "Result")
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    Private Sub ExportPhaseFile()
        Try
            Dim UTF8 As New System.Text.UTF8Encoding(False)
            Dim FILE_NAME As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Belreno.PM.ExportForm.ExportPerfilePath, False, UTF8)
            Dim CharSep As String = Separator_Selector(Belreno.PM.ExportForm.ExportPerSeparator)
            Dim LineString = ""
            Dim PhaseList As New List(Of PhaseWindow.pPhasePoint)
            set_wait_cursor(True)
            ' Points are sorted by ascending phase before writing, and the same sorted list is
            ' reused for the optional second cycle.
            PhaseList = ParentPhaseWin.PhasePoints.OrderBy(Function(x) x.phase).ToList
            For Each PtPh As PhaseWindow.pPhasePoint In PhaseList
                Call Write_To_File(PtPh.phase, PtPh.mag, FILE_NAME, PtPh.jd)
            Next
            ' In double-phase view every point is written again shifted by one, e.g. phases 0.2
            ' and 0.7 also appear as 1.2 and 1.7, after the first cycle.
            If ParentPhaseWinForm.DoublePhaseView Then
                For Each PtPh As PhaseWindow.pPhasePoint In PhaseList
                    Call Write_To_File(1 + PtPh.phase, PtPh.mag, FILE_NAME, PtPh.jd)
                Next
            End If
            PhaseList = Nothing
            set_wait_cursor(False)
            FILE_NAME.Close()
            MsgBox("Export is successfully completed.", MsgBoxStyle.OkOnly, "Result")
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    Private Sub ExportFileNameSelector_Btn_Click(sender As Object, e As EventArgs) Handles ExportFileNameSelector_Btn.Click
        Dim ExportTrDialog As New SaveFileDialog()
        ExportTrDialog.Filter = "Data File (*.dat)|*.dat"
        ExportTrDialog.RestoreDirectory = True

        ' Under Option Compare Text an unset (Nothing) path also equals "", so the Documents
        ' folder is offered whenever no path is stored.
        If Belreno.PM.ExportForm.ExportPerfilePath = "" Then
            ExportTrDialog.InitialDirectory = Belreno.DocumentsFolder
        Else
            ExportTrDialog.InitialDirectory = NormalizeFolderPath(GetFilePath(Belreno.PM.ExportForm.ExportPerfilePath))
        End If

        ' The stored path changes only on OK. The text box update then fires TextChanged, which
        ' writes the same value again.
        If (ExportTrDialog.ShowDialog = DialogResult.OK) Then
            Belreno.PM.ExportForm.ExportPerfilePath = ExportTrDialog.FileName
            ExportFileName_TB.Text = ExportTrDialog.FileName
        End If
    End Sub

    Private Sub Delimiter_CB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Delimiter_CB.SelectedIndexChanged
        ' The selected item is stored as text and later mapped to a character by
        ' Separator_Selector.
        If FillingData = True Then Exit Sub
        Belreno.PM.ExportForm.ExportPerSeparator = CStr(Delimiter_CB.SelectedItem)
    End Sub
    ''' <summary>
    ''' Because this handles TextChanged as well as LostFocus, the stored path follows every
    ''' keystroke.
    ''' </summary>
    Private Sub ExportFileName_TB_LostFocus(sender As Object, e As EventArgs) Handles ExportFileName_TB.LostFocus, ExportFileName_TB.TextChanged
        If FillingData = True Then Exit Sub
        Belreno.PM.ExportForm.ExportPerfilePath = ExportFileName_TB.Text
    End Sub

    ''' <summary>
    ''' The character a stored separator name (the Delimiter_CB items) stands for; a space for
    ''' anything else.
    ''' </summary>
    Public Shared Function Separator_Selector(ByVal SeparatorName As String) As String
        ' Matching follows Option Compare Text, so "tab" or "COMMA" are recognized the same as the
        ' listed names.
        Select Case SeparatorName
            Case "TAB" : Return vbTab
            Case "Comma" : Return ","
            Case "Semicolon" : Return ";"
            Case Else : Return " "
        End Select
    End Function
    ''' <summary>
    ''' This sets the current cursor straight back to the default after set_wait_cursor(False) runs
    ''' during closing.
    ''' </summary>
    Private Sub W_ResetWaitCursor()
        Cursor.Current = Cursors.Default
    End Sub

End Class
