Option Compare Text

''' <summary>
''' Writes the observations of a window (or of one of its sets) as delimited text, to a file or to
''' the clipboard: which observations (all, active, currently visible, active and visible), up to
''' six columns in a chosen order, the separator, and whether fainter-than values are skipped. The
''' choices are kept in PM.ExportForm.
''' </summary>
Public Class ObsWinExportObsForm

    Private ParentObsWinForm As ObsWindowForm
    Private OnlyObsSet As ObsSet
    Private CopyToClipboardMode As Boolean

    Private ReadOnly FieldNames As String() = {"(none)", "JD", "Brightness", "Error", "Filter", "Code", "Observer", "Set"}
    Private ReadOnly SeparatorNames As String() = {"TAB", "Space", "Comma", "Semicolon"}

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ObsWinExportObsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub ObsWinExportObsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If IsNothing(ParentObsWinForm) Then Exit Sub
        If CopyToClipboardMode Then
            ParentObsWinForm.CopyToClipboardFormVisible = False
        Else
            ParentObsWinForm.ExportToFileFormVisible = False
        End If
    End Sub

    Private Sub ObsWinExportObsForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>
    ''' Binds the form to a window and shows the stored choices. WithHeader is the initial state of
    ''' the column-name line.
    ''' </summary>
    Public Sub Initialize_Form(ByVal pObsWinForm As ObsWindowForm, ByVal WithHeader As Boolean)
        Try
            ParentObsWinForm = pObsWinForm
            ' The MDI parent is set before the window exists (set inside Load, Mono's activation
            ' throws); not in New, as every light-curve window makes two of these it never shows.
            MdiParent = Belreno
            Header_CB.Checked = WithHeader
            Dim FieldCBs As ComboBox() = FieldComboBoxes()
            Dim FieldIndexes As Short() = StoredFieldIndexes()
            For i As Integer = 0 To FieldCBs.Length - 1
                FieldCBs(i).Items.Clear()
                FieldCBs(i).Items.AddRange(FieldNames)
                FieldCBs(i).SelectedIndex = If(FieldIndexes(i) > 0 AndAlso FieldIndexes(i) < FieldNames.Length, FieldIndexes(i), 0)
            Next
            If FieldCBs.All(Function(cb) cb.SelectedIndex = 0) Then
                Field1_CB.SelectedIndex = 1
                Field2_CB.SelectedIndex = 2
                Field3_CB.SelectedIndex = 3
            End If
            Separator_CB.Items.Clear()
            Separator_CB.Items.AddRange(SeparatorNames)
            Separator_CB.SelectedIndex = Math.Max(0, Array.IndexOf(SeparatorNames, Belreno.PM.ExportForm.ExportSeparator))
            SkipFainterThan_CB.Checked = Belreno.PM.ExportForm.ExportSkipFainterThan
            Select Case Belreno.PM.ExportForm.ExportObsSelectorRB
                Case Active_RB.Name : Active_RB.Checked = True
                Case Visible_RB.Name : Visible_RB.Checked = True
                Case ActiveVisible_RB.Name : ActiveVisible_RB.Checked = True
                Case Else : All_RB.Checked = True
            End Select
            FileName_TB.Text = Belreno.PM.ExportForm.ExportObsFilePath
            UpdateTitle()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Only the observations of this set are written.</summary>
    Public Sub SetObsSet(ByVal mObsSet As ObsSet)
        OnlyObsSet = mObsSet
        UpdateTitle()
    End Sub

    ''' <summary>True: the text goes to the clipboard; False: to the file named on the form.</summary>
    Public Sub Set_CopyToClipboard_Mode(ByVal CopyToClipboard As Boolean)
        CopyToClipboardMode = CopyToClipboard
        FileName_Lbl.Visible = Not CopyToClipboard
        FileName_TB.Visible = Not CopyToClipboard
        Browse_Btn.Visible = Not CopyToClipboard
        Export_Btn.Text = If(CopyToClipboard, "Copy", "Export")
        UpdateTitle()
    End Sub

    Private Sub UpdateTitle()
        If IsNothing(ParentObsWinForm) Then Exit Sub
        Text = If(CopyToClipboardMode, "Copy observations of ", "Export observations of ") &
               If(IsNothing(OnlyObsSet), ParentObsWinForm.Text, OnlyObsSet.Description)
    End Sub

    Private Function FieldComboBoxes() As ComboBox()
        Return {Field1_CB, Field2_CB, Field3_CB, Field4_CB, Field5_CB, Field6_CB}
    End Function

    Private Function StoredFieldIndexes() As Short()
        With Belreno.PM.ExportForm
            Return {.ExportField1Index, .ExportField2Index, .ExportField3Index, .ExportField4Index, .ExportField5Index, .ExportField6Index}
        End With
    End Function

    Private Sub SaveChoices()
        With Belreno.PM.ExportForm
            .ExportField1Index = CShort(Field1_CB.SelectedIndex)
            .ExportField2Index = CShort(Field2_CB.SelectedIndex)
            .ExportField3Index = CShort(Field3_CB.SelectedIndex)
            .ExportField4Index = CShort(Field4_CB.SelectedIndex)
            .ExportField5Index = CShort(Field5_CB.SelectedIndex)
            .ExportField6Index = CShort(Field6_CB.SelectedIndex)
            .ExportSeparator = SeparatorNames(Math.Max(0, Separator_CB.SelectedIndex))
            .ExportSkipFainterThan = SkipFainterThan_CB.Checked
            .ExportObsSelectorRB = {All_RB, Active_RB, Visible_RB, ActiveVisible_RB}.First(Function(rb) rb.Checked).Name
            If Not CopyToClipboardMode Then .ExportObsFilePath = FileName_TB.Text
        End With
    End Sub

    Private Function FieldText(ByVal Field As Integer, ByVal o As ObsSet.Observation, ByVal s As ObsSet) As String
        Select Case Field
            Case 1 : Return FormatDecimals(o.jd, Belreno.PM.MainLevel.TimeSignificantDigits)
            Case 2 : Return If(o.FainterThan, "<", "") & FormatDecimals(o.mag, Belreno.PM.MainLevel.BrightnessSignificantDigits)
            Case 3 : Return If(Math.Abs(o.mag_error) = 9.99E+101, "", FormatDecimals(o.mag_error, Belreno.PM.MainLevel.BrightnessSignificantDigits))
            Case 4 : Return o.Filter
            Case 5 : Return o.ObsCode
            Case 6 : Return s.Observer
            Case 7 : Return s.Description
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' The selected observations in time order, one line each.
    ''' </summary>
    Private Function GetExportText() As String
        Dim ObsWin As ObsWindow = ParentObsWinForm.ParentObsWin
        Dim Visible As Boolean = Visible_RB.Checked OrElse ActiveVisible_RB.Checked
        Dim ActiveOnly As Boolean = Active_RB.Checked OrElse ActiveVisible_RB.Checked
        Dim XMin As Double = ObsWin.GetXAxisMinVisible, XMax As Double = ObsWin.GetXAxisMaxVisible
        Dim YMin As Double = Math.Min(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible)
        Dim YMax As Double = Math.Max(ObsWin.GetYAxisMinVisible, ObsWin.GetYAxisMaxVisible)
        Dim Fields As Integer() = FieldComboBoxes().Select(Function(cb) cb.SelectedIndex).Where(Function(f) f > 0).ToArray
        Dim Sep As String = PerWinExportForm.Separator_Selector(CStr(Separator_CB.SelectedItem))
        Dim Rows As New List(Of KeyValuePair(Of Double, String))
        Dim Sets As IEnumerable(Of ObsSet) = If(IsNothing(OnlyObsSet), ObsWin.ObsSets, {OnlyObsSet})
        For Each s As ObsSet In Sets
            If IsNothing(s.obs) Then Continue For
            For Each o As ObsSet.Observation In s.obs
                If ActiveOnly AndAlso Not o.Active Then Continue For
                If SkipFainterThan_CB.Checked AndAlso o.FainterThan Then Continue For
                If Visible AndAlso (o.jd < XMin OrElse o.jd > XMax OrElse o.mag < YMin OrElse o.mag > YMax) Then Continue For
                Rows.Add(New KeyValuePair(Of Double, String)(o.jd, String.Join(Sep, Fields.Select(Function(f) FieldText(f, o, s)))))
            Next
        Next
        Dim Text As New System.Text.StringBuilder
        If Header_CB.Checked Then Text.AppendLine(String.Join(Sep, Fields.Select(Function(f) FieldNames(f))))
        For Each Row In Rows.OrderBy(Function(r) r.Key)
            Text.AppendLine(Row.Value)
        Next
        Return Text.ToString
    End Function

    Private Sub Browse_Btn_Click(sender As Object, e As EventArgs) Handles Browse_Btn.Click
        Using Dlg As New SaveFileDialog
            Dlg.Filter = "Text files (*.txt)|*.txt|CSV files (*.csv)|*.csv|All files (*.*)|*.*"
            If FileName_TB.Text = "" Then
                Dlg.InitialDirectory = Belreno.DocumentsFolder
            Else
                Dlg.InitialDirectory = NormalizeFolderPath(GetFilePath(FileName_TB.Text))
            End If
            If Dlg.ShowDialog(Me) = DialogResult.OK Then FileName_TB.Text = Dlg.FileName
        End Using
    End Sub

    Private Sub Export_Btn_Click(sender As Object, e As EventArgs) Handles Export_Btn.Click
        Try
            If IsNothing(ParentObsWinForm) OrElse ParentObsWinForm.IsDisposed Then Exit Sub
            If Not CopyToClipboardMode AndAlso FileName_TB.Text.Trim = "" Then Browse_Btn.PerformClick()
            If Not CopyToClipboardMode AndAlso FileName_TB.Text.Trim = "" Then Exit Sub
            SaveChoices()
            Dim ExportText As String = GetExportText()
            If CopyToClipboardMode Then
                Clipboard.SetText(If(ExportText = "", " ", ExportText))
            Else
                System.IO.File.WriteAllText(FileName_TB.Text, ExportText, New System.Text.UTF8Encoding(False))
            End If
            Close()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

End Class
