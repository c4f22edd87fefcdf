Imports System.Globalization

''' <summary>
''' Adds several observation sets from one table (clipboard or text file): the rows are read in
''' order and a new set starts at a time gap larger than the given size, or where the value in a
''' chosen column changes. The options are kept in Belreno.PM.AddMultiObsSet.
''' </summary>
Public Class AddMultiObsSetForm
    Private ParentObsWinForm As ObsWindowForm
    Private Const SourceClipboard As String = "Clipboard"
    Private Const SourceFile As String = "File"
    Private Shared ReadOnly Formats As PersistentMemory.eColumFormat() = {
        PersistentMemory.eColumFormat.cTwo, PersistentMemory.eColumFormat.cThree,
        PersistentMemory.eColumFormat.cThreeMagError, PersistentMemory.eColumFormat.cFour}

    Public Sub InitializeForm(cParentForm As ObsWindowForm)
        ParentObsWinForm = cParentForm
        Text = "Add multiple observation sets - " & cParentForm.Text
        With Belreno.PM.AddMultiObsSet
            File_RB.Checked = .DataSource = SourceFile
            Clipboard_RB.Checked = Not File_RB.Checked
            Format_CB.SelectedIndex = Math.Max(0, Array.IndexOf(Formats, .ColumnFormat))
            Delimiter_CB.SelectedIndex = If(.DelimiterIndex >= 0 AndAlso .DelimiterIndex < Delimiter_CB.Items.Count, .DelimiterIndex, 0)
            SkipFirst_CB.Checked = .SkipFirstChecked
            SkipFirst_UD.Value = Math.Min(SkipFirst_UD.Maximum, Math.Max(0, .SkipFirstUD))
            SkipStartingWith_CB.Checked = .SkipStartingWithChecked
            SkipStartingWith_TB.Text = .SkipStartingWithTB
            ChangeValue_RB.Checked = .SkipCriterium = PersistentMemory.cSkipCriterium.cChangeValue
            Gap_RB.Checked = Not ChangeValue_RB.Checked
            If .GapSize > 0 Then GapSize_TB.Text = .GapSize.ToString(CultureInfo.InvariantCulture)
            ChangeValueColumn_UD.Value = Math.Min(ChangeValueColumn_UD.Maximum, Math.Max(ChangeValueColumn_UD.Minimum, .ChangeValueColumnUD))
            HelioCorrected_CB.Checked = .HelioCorrected
            LinuxFile_CB.Checked = .LinuxFile
        End With
        ParentObsWinForm.AddMultiObsSetFormVisible = True
    End Sub

    Private Sub SaveOptions()
        With Belreno.PM.AddMultiObsSet
            .DataSource = If(File_RB.Checked, SourceFile, SourceClipboard)
            .ColumnFormat = Formats(Format_CB.SelectedIndex)
            .DelimiterIndex = CShort(Delimiter_CB.SelectedIndex)
            .SkipFirstChecked = SkipFirst_CB.Checked
            .SkipFirstUD = CInt(SkipFirst_UD.Value)
            .SkipStartingWithChecked = SkipStartingWith_CB.Checked
            .SkipStartingWithTB = SkipStartingWith_TB.Text
            .SkipCriterium = If(ChangeValue_RB.Checked, PersistentMemory.cSkipCriterium.cChangeValue, PersistentMemory.cSkipCriterium.cGapSize)
            .ChangeValueColumnUD = CInt(ChangeValueColumn_UD.Value)
            .HelioCorrected = HelioCorrected_CB.Checked
            .LinuxFile = LinuxFile_CB.Checked
        End With
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        Dim GapSize As Double
        If Gap_RB.Checked AndAlso Not (Double.TryParse(GapSize_TB.Text.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, GapSize) AndAlso GapSize > 0) Then
            MsgBox("The gap size must be a positive number of days.", vbExclamation, Text)
            Exit Sub
        End If
        Belreno.PM.AddMultiObsSet.GapSize = GapSize
        SaveOptions()

        Dim Table As String
        If File_RB.Checked Then
            Using Chooser As New OpenFileDialog With {.Filter = "Text files (*.txt;*.csv;*.dat)|*.txt;*.csv;*.dat|All files (*.*)|*.*", .RestoreDirectory = True}
                If Chooser.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Table = IO.File.ReadAllText(Chooser.FileName)
            End Using
        Else
            Table = My.Computer.Clipboard.GetText
        End If

        Try
            set_wait_cursor(True)
            Dim NbrSets As Integer = AddSets(Table)
            set_wait_cursor(False)
            If NbrSets = 0 Then
                MsgBox("No observations found in the data.", vbExclamation, Text)
                Exit Sub
            End If
            ParentObsWinForm.RefreshObsSetGrid()
            ParentObsWinForm.UpdateMenuItems(False)
            ParentObsWinForm.UpdateChart(True)      ' rescaled to show the new sets, as a single added set is
            Close()
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rows (time, magnitude "&lt;m" for fainter-than, error and value as the format
    ''' says), splits them into sets and adds the sets to the window. Returns the number of sets.
    ''' </summary>
    Private Function AddSets(Table As String) As Integer
        Dim Opt = Belreno.PM.AddMultiObsSet
        Dim HasError As Boolean = Opt.ColumnFormat = PersistentMemory.eColumFormat.cThreeMagError OrElse Opt.ColumnFormat = PersistentMemory.eColumFormat.cFour
        Dim Delimiter As Char = {","c, ";"c, " "c, ControlChars.Tab}(Math.Max(0, Math.Min(3, CInt(Opt.DelimiterIndex))))
        Dim Lines As String() = Table.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        Dim Sets As New List(Of List(Of ObsSet.Observation))
        Dim SetValues As New List(Of String)
        Dim PreviousJD As Double, PreviousValue As String = Nothing

        For LineNbr As Integer = If(Opt.SkipFirstChecked, Opt.SkipFirstUD, 0) To Lines.Length - 1
            Dim Line As String = Lines(LineNbr).Trim
            If Line.Length = 0 Then Continue For
            If Opt.SkipStartingWithChecked AndAlso Opt.SkipStartingWithTB <> "" AndAlso Line.StartsWith(Opt.SkipStartingWithTB, StringComparison.OrdinalIgnoreCase) Then Continue For
            If Delimiter = " "c Then Line = RemoveExtraSpacesFromString(Line)
            Dim Fields As String() = Line.Split(Delimiter).Select(Function(f) f.Trim).ToArray
            If Fields.Length < 2 Then Continue For

            Dim o As New ObsSet.Observation With {.Active = True, .Filter = "", .ObsCode = "", .mag_error = 9.99E+101}
            o.FainterThan = Fields(1).StartsWith("<")
            If Not Double.TryParse(Fields(0), NumberStyles.Float, CultureInfo.InvariantCulture, o.jd) OrElse
               Not Double.TryParse(Fields(1).TrimStart("<"c), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag) Then Continue For
            If HasError AndAlso Fields.Length > 2 AndAlso Not Double.TryParse(Fields(2), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag_error) Then o.mag_error = 9.99E+101

            Dim Value As String = If(Opt.ChangeValueColumnUD >= 1 AndAlso Opt.ChangeValueColumnUD <= Fields.Length, Fields(Opt.ChangeValueColumnUD - 1), "")
            Dim NewSet As Boolean
            If Sets.Count = 0 Then
                NewSet = True
            ElseIf Opt.SkipCriterium = PersistentMemory.cSkipCriterium.cChangeValue Then
                NewSet = Value <> PreviousValue
            Else
                NewSet = Math.Abs(o.jd - PreviousJD) > Opt.GapSize
            End If
            If NewSet Then
                Sets.Add(New List(Of ObsSet.Observation))
                SetValues.Add(Value)
            End If
            Sets(Sets.Count - 1).Add(o)
            PreviousJD = o.jd
            PreviousValue = Value
        Next

        For i As Integer = 0 To Sets.Count - 1
            Dim NewObsSet As New ObsSet With {.obs = Sets(i).ToArray}
            NewObsSet.CalculateExtremumValuesDataOnly()
            Dim Description As String = If(Opt.SkipCriterium = PersistentMemory.cSkipCriterium.cChangeValue AndAlso SetValues(i) <> "", SetValues(i), "Set " & CStr(i + 1))
            ParentObsWinForm.ParentObsWin.ObsSetAdd(NewObsSet, Description, "", Belreno.CM.ChooseNextColor(), 5, Color.Silver, HasError, Opt.HelioCorrected)
            For j As Integer = 0 To NewObsSet.obs.Length - 1
                NewObsSet.obs(j).ObsSetKey = NewObsSet.Key
            Next
        Next
        Return Sets.Count
    End Function

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub AddMultiObsSetForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveOptions()
        If ParentObsWinForm IsNot Nothing Then ParentObsWinForm.AddMultiObsSetFormVisible = False
    End Sub
End Class
