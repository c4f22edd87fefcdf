Option Compare Text

''' <summary>
''' The observations of one ObsWindowForm as a table, one row per observation in set order: set,
''' JD, brightness, error, filter, code and whether it is active. The rows can be copied to the
''' clipboard or saved to a file as tab-separated text.
''' </summary>
Public Class ObsWinTextualViewForm

    Private ParentObsWinForm As ObsWindowForm

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ObsWinTextualViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            StartPosition = FormStartPosition.Manual
            Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            SetWindowPlacement(ParentObsWinForm, Me, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ObsWinTextualViewForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ParentObsWinForm.ObsWinTextualViewFormVisible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ObsWinTextualViewForm_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        BringToFront()
    End Sub

    ''' <summary>
    ''' Binds the form to the window and fills the table from its sets.
    ''' </summary>
    Public Sub CreateDataSource(ByVal pObsWinForm As ObsWindowForm)
        Try
            ParentObsWinForm = pObsWinForm
            ParentObsWinForm.ObsWinTextualViewFormVisible = True
            Text = "Textual view of " & ParentObsWinForm.Text
            Dim tdigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim bdigits As Integer = Belreno.PM.MainLevel.BrightnessSignificantDigits
            Dim Table As New DataTable
            For Each Col As String In {"Set", "JD", "Brightness", "Error", "Filter", "Code", "Active"}
                Table.Columns.Add(Col, GetType(String))
            Next
            Dim SetNumber As Integer = 0
            For Each s As ObsSet In ParentObsWinForm.ParentObsWin.ObsSets
                SetNumber += 1
                If IsNothing(s.obs) Then Continue For
                Dim SetName As String = If(s.Description = "", SetNumber.ToString, s.Description)
                For Each o As ObsSet.Observation In s.obs
                    Table.Rows.Add(SetName, FormatDecimals(o.jd, tdigits),
                                   If(o.FainterThan, "<", "") & FormatDecimals(o.mag, bdigits),
                                   If(Math.Abs(o.mag_error) = 9.99E+101, "", FormatDecimals(o.mag_error, bdigits)),
                                   o.Filter, o.ObsCode, If(o.Active, "1", "0"))
                Next
            Next
            DGV.DataSource = Table
            Count_Lbl.Text = Table.Rows.Count & " observations"
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Function GetTableText() As String
        Dim Text As New System.Text.StringBuilder
        Dim Table As DataTable = CType(DGV.DataSource, DataTable)
        Text.AppendLine(String.Join(vbTab, Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
        For Each Row As DataRow In Table.Rows
            Text.AppendLine(String.Join(vbTab, Row.ItemArray))
        Next
        Return Text.ToString
    End Function

    Private Sub Copy_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Copy_Btn.Click
        Try
            Clipboard.SetText(GetTableText())
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Save_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Save_Btn.Click
        Try
            Using SaveFileDlg As New SaveFileDialog
                SaveFileDlg.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
                If Belreno.PM.ExportForm.ExportObsFilePath = "" Then
                    SaveFileDlg.InitialDirectory = Belreno.DocumentsFolder
                Else
                    SaveFileDlg.InitialDirectory = NormalizeFolderPath(GetFilePath(Belreno.PM.ExportForm.ExportObsFilePath))
                End If
                If SaveFileDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                Belreno.PM.ExportForm.ExportObsFilePath = SaveFileDlg.FileName
                System.IO.File.WriteAllText(SaveFileDlg.FileName, GetTableText(), New System.Text.UTF8Encoding(False))
            End Using
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
