''' <summary>
''' Column format of the rows pasted from the clipboard or imported from a free-format file in the
''' add-set dialog: number of columns, what each column holds, delimiter and, for files, rows to
''' skip. OK writes the format to Belreno.PM.AddObsSet and refreshes the dialog's list headers.
''' </summary>
Public Class ModifyFormatForm
    Private ParentAddObsSetForm As AddObsSetForm
    Private IsClipboardFormat As Boolean
    Private ReadOnly Attribute_CB As New List(Of ComboBox)

    ' Column contents offered per column, in the order of the combo box items.
    Private Shared ReadOnly AttributeValues As PersistentMemory.cAddObsSet.eColumnAttribute() = {
        PersistentMemory.cAddObsSet.eColumnAttribute.cTime, PersistentMemory.cAddObsSet.eColumnAttribute.cMag,
        PersistentMemory.cAddObsSet.eColumnAttribute.cMagError, PersistentMemory.cAddObsSet.eColumnAttribute.cFilter,
        PersistentMemory.cAddObsSet.eColumnAttribute.cObserver, PersistentMemory.cAddObsSet.eColumnAttribute.cVisibility,
        PersistentMemory.cAddObsSet.eColumnAttribute.cIgnore}
    Private Shared ReadOnly AttributeTexts As String() = {"Time (JD)", "Magnitude", "Magnitude error", "Filter", "Observer", "Visibility", "Ignore"}

    ''' <summary>Clipboard True: the clipboard format; False: the free file format.</summary>
    Public Sub Initialize(cParentForm As AddObsSetForm, Clipboard As Boolean)
        ParentAddObsSetForm = cParentForm
        IsClipboardFormat = Clipboard
    End Sub

    ''' <summary>Shows the format stored in Belreno.PM.AddObsSet.</summary>
    Public Sub InitializeForm()
        With Belreno.PM.AddObsSet
            Text = If(IsClipboardFormat, "Clipboard data format", "File data format")
            Columns_UD.Value = Math.Min(Columns_UD.Maximum, Math.Max(Columns_UD.Minimum, .NbrColumns))
            BuildAttributeComboBoxes(CInt(Columns_UD.Value))
            Delimiter_CB.SelectedIndex = If(.DelimiterIndex >= 0 AndAlso .DelimiterIndex < Delimiter_CB.Items.Count, .DelimiterIndex, 0)
            SkipRows_CB.Checked = .SkipRows
            SkipRows_UD.Value = Math.Min(SkipRows_UD.Maximum, Math.Max(0, .SkipRowsNbr))
            SkipStartingWith_CB.Checked = .SkipStartingWith
            SkipStartingWith_TB.Text = .SkipStartingWithText
            LinuxFile_CB.Checked = .LinuxFile
        End With
        ' The skip options apply to files only.
        File_GB.Visible = Not IsClipboardFormat
        If IsClipboardFormat Then
            OK_Btn.Top = File_GB.Top
            Cancel_Btn.Top = File_GB.Top
            ClientSize = New Size(ClientSize.Width, OK_Btn.Bottom + ScaleY(11))
        End If
    End Sub

    ''' <summary>One "Column n" combo box per column, set to the stored attribute of that column.</summary>
    Private Sub BuildAttributeComboBoxes(NbrColumns As Integer)
        Attributes_Panel.Controls.Clear()
        Attribute_CB.Clear()
        For Col As Integer = 0 To NbrColumns - 1
            Dim Lbl As New Label With {.Text = "Column " & CStr(Col + 1), .AutoSize = True,
                                       .Location = New Point(ScaleX(8), ScaleY(6 + 26 * Col))}
            Dim CB As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList,
                                         .Location = New Point(ScaleX(138), ScaleY(3 + 26 * Col)), .Width = ScaleX(130)}
            CB.Items.AddRange(AttributeTexts)
            Dim Stored As Integer = -1
            Dim Attributes = Belreno.PM.AddObsSet.ColumnAttributes
            If Attributes IsNot Nothing AndAlso Col < Attributes.Length Then Stored = Array.IndexOf(AttributeValues, Attributes(Col))
            CB.SelectedIndex = If(Stored >= 0, Stored, Array.IndexOf(AttributeValues, PersistentMemory.cAddObsSet.eColumnAttribute.cIgnore))
            Attributes_Panel.Controls.Add(Lbl)
            Attributes_Panel.Controls.Add(CB)
            Attribute_CB.Add(CB)
        Next
    End Sub

    Private Sub Columns_UD_ValueChanged(sender As Object, e As EventArgs) Handles Columns_UD.ValueChanged
        ' Keeps the choices already made for the first columns.
        Dim Chosen As List(Of Integer) = Attribute_CB.Select(Function(cb) cb.SelectedIndex).ToList
        BuildAttributeComboBoxes(CInt(Columns_UD.Value))
        For Col As Integer = 0 To Math.Min(Chosen.Count, Attribute_CB.Count) - 1
            Attribute_CB(Col).SelectedIndex = Chosen(Col)
        Next
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        With Belreno.PM.AddObsSet
            If IsClipboardFormat Then
                .ModifyFormatDataSource = PersistentMemory.cAddObsSet.eModifyFormatDataSource.cClipboard
            Else
                .ModifyFormatDataSource = PersistentMemory.cAddObsSet.eModifyFormatDataSource.cFile
                .ModifyFormatSelectedFormat = PersistentMemory.cAddObsSet.eModifyFormatSelectedFormat.cFree
                ParentAddObsSetForm.ClearFormatFlags()
                .SkipRows = SkipRows_CB.Checked
                .SkipRowsNbr = CShort(SkipRows_UD.Value)
                .SkipStartingWith = SkipStartingWith_CB.Checked
                .SkipStartingWithText = SkipStartingWith_TB.Text
                .LinuxFile = LinuxFile_CB.Checked
            End If
            .NbrColumns = CShort(Attribute_CB.Count)
            ReDim .ColumnAttributes(Attribute_CB.Count - 1)
            For Col As Integer = 0 To Attribute_CB.Count - 1
                .ColumnAttributes(Col) = AttributeValues(Attribute_CB(Col).SelectedIndex)
            Next
            .DelimiterIndex = CShort(Delimiter_CB.SelectedIndex)
        End With
        ParentAddObsSetForm.SetListViewColumnHeaders()
        Close()
    End Sub

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

    ' The MDI parent is set before the window exists: set inside Load, Mono rebuilds the window and
    ' fails to activate it.
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub ModifyFormatForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetVisibleFlag(True)
    End Sub

    Private Sub ModifyFormatForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetVisibleFlag(False)
    End Sub

    ''' <summary>The add-set dialog's open flag of this variant (it never sets them itself).</summary>
    Private Sub SetVisibleFlag(Visible As Boolean)
        If ParentAddObsSetForm Is Nothing Then Exit Sub
        If IsClipboardFormat Then
            ParentAddObsSetForm.ModifyFormat_Clipboard_FormVisible = Visible
        Else
            ParentAddObsSetForm.ModifyFormat_File_FormVisible = Visible
        End If
    End Sub
End Class
