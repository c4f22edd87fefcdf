' Exports a WWZ statistics window's results to two comma-separated text files in a folder the user
' picks. The owning WWZPerWindowForm must call PopulateWWZExportForm first. That call stores the
' parent, marks its export form as visible and fills the folder box from the persisted settings.
' Select_Btn changes and saves the folder, and Export_Btn writes the full and maximum statistic
' lists, then closes. Closing clears the parent's visibility flag and disposes the form.
Imports System.Globalization

Public Class WWZExportForm

    ''' <summary>
    ''' Set by PopulateWWZExportForm; both export and closing dereference it, so it must be set
    ''' before either runs.
    ''' </summary>
    Private ParentPerWinForm As WWZPerWindowForm
    Private IsClosed As Boolean

    Private Sub WWZExportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' Manual start position puts the top-left corner at the primary screen's width and
            ' height, and MdiParent then makes it a child of the main window. Any failure here is
            ' ignored.
            Me.StartPosition = FormStartPosition.Manual
            Dim tmpPoint As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = tmpPoint
            Me.MdiParent = Belreno
        Catch ex As Exception

        End Try

    End Sub

    Private Sub WWZExportForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            IsClosed = True
            Base.set_wait_cursor(False)
            ' If PopulateWWZExportForm was never called, this throws, and the swallowed exception
            ' skips Dispose and ReleaseMemory.
            ParentPerWinForm.WWZExportFormVisible = False
            Me.Dispose()
            Base.ReleaseMemory()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub WWZExportForm_Click(sender As Object, e As MouseEventArgs) Handles Me.MouseClick

        Me.BringToFront()

    End Sub

    Public Sub PopulateWWZExportForm(mPPerWinForm As WWZPerWindowForm)

        Try

            ParentPerWinForm = mPPerWinForm
            ParentPerWinForm.WWZExportFormVisible = True

            Me.Text = "Export WWZ Statistics of " & ParentPerWinForm.Text

            ' Reloads settings from file so the folder shown is the last saved one.
            Belreno.PM.ReadMemoryFromFile()

            WWZOutputFolder_TB.Text = Belreno.PM.ExportForm.WWZExportFolder

            ' Exporting needs a folder, so the button stays disabled while the saved path is
            ' empty.
            Export_Btn.Enabled = (WWZOutputFolder_TB.Text.Length > 0)


        Catch ex As Exception

        End Try


    End Sub

    Private Sub Export_Btn_Click(sender As Object, e As EventArgs) Handles Export_Btn.Click

        Try
            Base.set_wait_cursor(True)
            '------------------------------------- export the Full Data WWZ set into a comma delimited text file -------------------------------
            'Release 4.0.1 WWZ export split into 2 (one that has the full WWZ output and one with the MAX WWZ output)
            Dim eighththofWWZList As Integer = CInt(ParentPerWinForm.ParentPerWin.WWZStatisticList.Count / 7)
            ' The output path is read from the setting, not from the text box.
            Dim outFolder As String = Belreno.PM.ExportForm.WWZExportFolder & "\"
            Dim FullFilename As String = outFolder & "FullData.txt"
            ' UTF-8 without a byte-order mark. The False passed to the writer overwrites any
            ' existing file rather than appending.
            Dim EncodingInLoop As New System.Text.UTF8Encoding(False)
            Using ExportFileFull As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FullFilename, False, EncodingInLoop)
                Dim OutputLineFull As String = Belreno_CODES.Header_WWZ_Export_Full
                ExportFileFull.WriteLine(OutputLineFull)
                For Each wwzStat As PerWindow.WWZStatistic In ParentPerWinForm.ParentPerWin.WWZStatisticList
                    ' Invariant culture keeps '.' as the decimal separator, so commas only
                    ' separate columns. The second column is 1/Freq rounded to a whole number:
                    ' Freq 0.00345 gives 289.855, written as 290, while Freq itself is written as
                    ' 0.00345. Math.Round rounds midpoints to even.
                    OutputLineFull = wwzStat.Time.ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(1 / wwzStat.Freq, 0).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.Freq, 5).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.WWZ, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.SemiAmpl, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.MeanMag, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.EffNbr, 2).ToString(CultureInfo.InvariantCulture)
                    ExportFileFull.WriteLine(OutputLineFull)
                Next
                ExportFileFull.Close()
            End Using

            '-------------------------------------------------------- Export the MAX WWZ set -----------------------------------------------
            Dim MaxFilename As String = outFolder & "MaxData.txt"
            ' Same line format as FullData.txt, but over WWZMaxStatisticList. If this file fails,
            ' FullData.txt has already been written.
            Using ExportFileMax As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(MaxFilename, False, EncodingInLoop)
                Dim OutputLineMax As String = Belreno_CODES.Header_WWZ_Export_Max
                ExportFileMax.WriteLine(OutputLineMax)
                For Each wwzStat As PerWindow.WWZStatistic In ParentPerWinForm.ParentPerWin.WWZMaxStatisticList
                    OutputLineMax = wwzStat.Time.ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(1 / wwzStat.Freq, 0).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.Freq, 5).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.WWZ, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.SemiAmpl, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.MeanMag, 3).ToString(CultureInfo.InvariantCulture) & "," &
                        Math.Round(wwzStat.EffNbr, 2).ToString(CultureInfo.InvariantCulture)
                    ExportFileMax.WriteLine(OutputLineMax)
                Next
                ExportFileMax.Close()
            End Using
            '------------------------------------------------------------------------------------------------------------------------------

            Base.set_wait_cursor(False)
            MsgBox("WWZ Statistics exported..", MsgBoxStyle.OkOnly)

            ' Closing runs FormClosing, which clears the parent's flag and disposes this form.
            Me.Close()

        Catch ex As Exception
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try

    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click

        Me.Close()

    End Sub

    Private Sub Select_Btn_Click(sender As Object, e As EventArgs) Handles Select_Btn.Click

        Dim FBD As New FolderBrowserDialog
        FBD.Description = ""
        FBD.SelectedPath = Belreno.PM.ExportForm.WWZExportFolder

        ' Cancel leaves the setting, box and saved memory unchanged. On OK the new path is stored,
        ' shown and persisted at once.
        Select Case FBD.ShowDialog()
            Case DialogResult.OK
                Belreno.PM.ExportForm.WWZExportFolder = FBD.SelectedPath
            Case DialogResult.Cancel
                Exit Sub
        End Select

        WWZOutputFolder_TB.Text = Belreno.PM.ExportForm.WWZExportFolder
        Export_Btn.Enabled = (WWZOutputFolder_TB.Text.Length > 0)
        Belreno.PM.SaveMemoryNow()

    End Sub

End Class
