''' <summary>
''' Band selector of an AAVSO light-curve window: one check box per photometric band, grouped by
''' band family (one row of Band_CB per family). Unchecked bands are not drawn; each family has
''' its own marker symbol, each band the colour of the filter colour scheme. The form is created
''' with its window and hidden, not disposed, when closed.
''' </summary>
Public Class AAVSOBandsForm
    Public Band_CB(3, 9) As CheckBox
    ''' <summary>Band names of the Band_CB slots, row after row; "" for an unused slot.</summary>
    Public BandItems As String() = {
        "Vis.", "CV", "CR", "TG", "TB", "TR", "", "", "", "",
        "U", "B", "V", "R", "I", "J", "H", "K", "", "",
        "SU", "SG", "SR", "SI", "SZ", "", "", "", "", "",
        "STU", "STV", "STB", "STY", "HA", "HAC", "MA", "MB", "MI", "O"}
    Private ParentObsWinForm As ObsWindowForm
    Private SuspendRedraw As Boolean
    Private Shared ReadOnly FamilyMarkerSymbols As String() = {"Circle", "Square", "Diamond", "Triangle"}
    Private Const UnknownBandMarkerSymbol As String = "Cross"

    ' The MDI parent is given here, before the window exists: set in Load, Mono failed ("Specified cast is not valid").
    Public Sub New()
        InitializeComponent()
        CreateBandCheckBoxes()
        MdiParent = Belreno
    End Sub

    ''' <summary>Bands Nothing keeps the AAVSO band list.</summary>
    Public Sub Initialize(cParentForm As ObsWindowForm, Bands As String())
        ParentObsWinForm = cParentForm
        If Bands IsNot Nothing Then
            BandItems = Bands
            CreateBandCheckBoxes()
        End If
    End Sub

    Private Sub CreateBandCheckBoxes()
        For Row As Integer = 0 To 3
            For Col As Integer = 0 To 9
                Dim i As Integer = Row * 10 + Col
                Band_CB(Row, Col) = New CheckBox With {.Text = If(i < BandItems.Length, BandItems(i), ""), .Checked = True}
            Next
        Next
    End Sub

    ''' <summary>
    ''' Puts the current Band_CB boxes (a copied window replaces them) into the family group boxes.
    ''' </summary>
    Private Sub PlaceBandCheckBoxes()
        Dim Groups As GroupBox() = {Visual_GB, JohnsonCousins_GB, Sloan_GB, Other_GB}
        For Row As Integer = 0 To 3
            Groups(Row).Controls.Clear()
            For Col As Integer = 0 To 9
                Dim CB As CheckBox = Band_CB(Row, Col)
                CB.AutoSize = True
                CB.Location = New Point(ScaleX(8 + 43 * Col), ScaleY(18))
                CB.Visible = CB.Text <> ""
                RemoveHandler CB.CheckedChanged, AddressOf Band_CB_CheckedChanged
                AddHandler CB.CheckedChanged, AddressOf Band_CB_CheckedChanged
                Groups(Row).Controls.Add(CB)
            Next
        Next
    End Sub

    Private Sub Band_CB_CheckedChanged(sender As Object, e As EventArgs)
        If Not SuspendRedraw AndAlso OwnerObsWinForm() IsNot Nothing Then OwnerObsWinForm().Set_And_Execute_FiletterSetting(False)
    End Sub

    ''' <summary>The window of this selector; a copied window's selector is found among the open windows.</summary>
    Private Function OwnerObsWinForm() As ObsWindowForm
        If ParentObsWinForm Is Nothing Then ParentObsWinForm = Belreno.MdiChildren.OfType(Of ObsWindowForm).FirstOrDefault(Function(f) f.AAVSOBandsForm Is Me)
        Return ParentObsWinForm
    End Function

    ''' <summary>The slot of a band; False for a band the selector does not list.</summary>
    Private Function FindBand(Filter As String, ByRef Row As Integer, ByRef Col As Integer) As Boolean
        If String.IsNullOrEmpty(Filter) Then Return False
        For Row = 0 To 3
            For Col = 0 To 9
                If String.Equals(Band_CB(Row, Col).Text, Filter.Trim, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>Bands the selector does not list are always drawn.</summary>
    Public Function IsBandVisible(Filter As String) As Boolean
        Dim Row, Col As Integer
        Return Not FindBand(Filter, Row, Col) OrElse Band_CB(Row, Col).Checked
    End Function

    Public Function GetBandMarkerSymbol(Filter As String) As String
        Dim Row, Col As Integer
        Return If(FindBand(Filter, Row, Col), FamilyMarkerSymbols(Row), UnknownBandMarkerSymbol)
    End Function

    Public Function GetBandColor(Filter As String) As Color
        Return Belreno.CM.GetColor(AAVSOFileMarkers.cfmFilter, Filter)
    End Function

    ''' <summary>The check state of every slot, row after row (saved with the layout).</summary>
    Public Function GetSelectedStarNames() As List(Of Boolean)
        Dim States As New List(Of Boolean)
        For Each CB As CheckBox In Band_CB
            States.Add(CB.Checked)
        Next
        Return States
    End Function

    ''' <summary>Sets the check states saved by GetSelectedStarNames; the window redraws later.</summary>
    Public Sub IncludeAAVSOobs(States As List(Of Boolean))
        If States Is Nothing Then Exit Sub
        SuspendRedraw = True
        Dim i As Integer = 0
        For Each CB As CheckBox In Band_CB
            If i >= States.Count Then Exit For
            CB.Checked = States(i)
            i += 1
        Next
        SuspendRedraw = False
    End Sub

    ''' <summary>Reopens the selector of a layout that had it open (the caller restores its place).</summary>
    Public Sub ShowAgain()
        Show()
    End Sub

    Public Sub Show_Hide_Bands_Selector()
        If Visible Then
            Hide()
        Else
            Show()
            If OwnerObsWinForm() IsNot Nothing Then SetWindowPlacement(OwnerObsWinForm(), Me, eWindowPlacementMethod.cTopRightPlacement)
        End If
    End Sub

    Private Sub AAVSOBandsForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then PlaceBandCheckBoxes()
        If OwnerObsWinForm() IsNot Nothing Then OwnerObsWinForm().AAVSOBandsFormVisible = Visible
    End Sub

    Private Sub AAVSOBandsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Kept for its window (ObsWindowForm.AAVSOBandsForm); only the program's end disposes it.
        If e.CloseReason = CloseReason.MdiFormClosing OrElse e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub
        e.Cancel = True
        Hide()
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Hide()
    End Sub
End Class
