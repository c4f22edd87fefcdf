' Lists each entry of the parent PerWindow's WWZMaxStatisticList as one grid row and lets the user
' pick one row as the marker of the WWZ window's indicator. InitWWZMaxValuesForm must run first:
' it stores the owning WWZPerWindowForm and its PerWindow, builds the columns once, and fills the
' rows. Clicking a marker cell marks that row and clears the others, then the selected row's
' unrounded time and frequency are pushed to the WWZ form, which draws the indicator there.
' DGVRowCountTotal is the shared row cursor for the fill methods, and the marker state is kept in
' the Tag text of column 7. Option Compare Text makes those Tag comparisons case-insensitive.
Option Compare Text

Public Class WWZMaxValuesForm

    ' ****************************************************************************************
    ' Constructor
    ' ****************************************************************************************

    Public Sub New() ' Konstruktor

        InitializeComponent()

    End Sub ' New


    ' ****************************************************************************************
    ' Objects and Variables
    ' ****************************************************************************************

    Private WWZMaxValuesForm_LocalCloseRequest As Boolean ' "True", if user hit the "Close-Button"
    ''' <summary>
    ''' Guards WWZMaxValuesForm_DataGrid_Init, so its handlers and columns are added only on the
    ''' first call.
    ''' </summary>
    Private WWZMaxValuesFormLoaded As Boolean = False ' "True", if Form_Load was successfully completed
    ''' <summary>
    ''' Row that gets the current cell after a fill; set by a marker click and by the first selected
    ''' row found in WWZMaxValuesForm_DGV_MarkerRow_SetVisibilityFromTag.
    ''' </summary>
    Private CurrentCellRow As Integer ' Row of current (focussed) DataGridViewCell
    ''' <summary>
    ''' Index of the next row to write and, after a fill, the number of rows written; rows are not
    ''' cleared elsewhere, so a fill without ResetDGV_RowCount appends after the existing rows.
    ''' </summary>
    Private DGVRowCountTotal As Integer = 0
    ''' <summary>
    ''' Tags of the marker cells (column 7); the click handler's own constants hold the same text.
    ''' </summary>
    Private Const MarkerRowIsSelectedTag As String = "Marker-cell of row is selected"
    ''' <summary>
    ''' The click handler compares against these constants, but it writes its own local constants
    ''' back into the Tag, so both must keep the same text.
    ''' </summary>
    Private Const MarkerRowIsUnselctedTag As String = "Marker-cell of row is unselcted"
    Private Const DGV_MsgBoxTitel As String = "Best-fit values from WWZ"
    Private Const DGV_MsgBoxText As String = "The table has more than 10000 rows and may take a long time to fill. Show it anyway?"

    ' ****************************************************************************************
    ' "Access" to Objects and Variables in ascending "components"
    ' ****************************************************************************************

    Private WWZPerWinForm As WWZPerWindowForm
    ''' <summary>
    ''' Taken from the WWZ form in InitWWZMaxValuesForm; its WWZMaxStatisticList is the row source.
    ''' </summary>
    Public ParentPerWin As PerWindow

    ' ****************************************************************************************
    ' Form control
    ' ****************************************************************************************

    Private Sub WWZMaxValuesForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Places the form at the bottom-right corner of the primary screen until
            ' WWZMaxValuesForm_DataGrid_Init moves it next to the WWZ form.
            Me.StartPosition = FormStartPosition.Manual
            Dim LocationPoint As Point = New Point(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
            Me.Location = LocationPoint
            ' Makes the form an MDI child of Belreno.
            Me.MdiParent = Belreno
        Catch ex As Exception
            ' currently nothing more here
        End Try
    End Sub ' Form Load


    Private Sub WWZMaxValuesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Set before Dispose, so the flag is already True while the form is being torn down.
            WWZMaxValuesForm_LocalCloseRequest = True

            Base.set_wait_cursor(False)
            ' Tells the WWZ form that this list is no longer shown.
            WWZPerWinForm.WWZMaxValuesFormVisible = False
            ' Now close and dispose the calling form, when user hit the [X]-Close-Button
            Me.Dispose()
            ' Runs after Dispose, so it sees this form's resources released.
            Base.ReleaseMemory()

        Catch ex As Exception
            ' nothing here
        End Try

    End Sub

    Private Sub WWZMaxValuesForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        ' Form Focus
        Me.BringToFront()

    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click

        ' Schließen
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns True once the grid is built and filled; returns False if the user declines a list of
    ''' more than 10000 rows, or if anything throws, because a Function with no Return gives its
    ''' type's default.
    ''' </summary>
    Public Function InitWWZMaxValuesForm(mPPerWinForm As WWZPerWindowForm) As Boolean

        Try
            WWZPerWinForm = mPPerWinForm

            ' Referenz
            ParentPerWin = WWZPerWinForm.ParentPerWin

            Me.Text = "Best-fit values from WWZ: "
            Me.Text = Me.Text & WWZPerWinForm.Text

            ' A count of exactly 10000 does not ask; 10001 does.
            If ParentPerWin.WWZMaxStatisticList.Count > 10000 Then
                Dim MsgBoxAnswer As MsgBoxResult
                ' The three style flags are added together, so the dialog gets Yes/No buttons and
                ' the combined icon value.
                MsgBoxAnswer = MsgBox(DGV_MsgBoxText, vbYesNo + vbCritical + vbQuestion, DGV_MsgBoxTitel)
                If MsgBoxAnswer = vbNo Then
                    Return False
                End If
            End If

            ' Set before the grid is built, so the WWZ form counts the list as visible even if
            ' Init or Fill throws afterwards.
            WWZPerWinForm.WWZMaxValuesFormVisible = True
            WWZMaxValuesForm_DataGrid_Init()
            WWZMaxValuesForm_DataGrid_Fill(False)

            Return True

        Catch ex As Exception

        End Try


    End Function


    ' ****************************************************************************************
    ' DataGrid control
    ' ****************************************************************************************

    Private Sub WWZMaxValuesForm_DataGrid_Init()

        Try

            If WWZMaxValuesFormLoaded Then
                Exit Sub
            End If
            ' CurrentCellDirtyStateChanged commits each edit at once, so CellValueChanged fires
            ' while the cell still has focus; that handler is empty.
            AddHandler DGV.CellValueChanged, AddressOf WWZMaxValuesForm_DataGrid_CellValueChanged
            AddHandler DGV.CurrentCellDirtyStateChanged, AddressOf WWZMaxValuesForm_DataGrid_CurrentCellDirtyStateChanged

            With DGV

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = False
                .MultiSelect = False
                .EditMode = DataGridViewEditMode.EditOnEnter
                .RowHeadersVisible = False
                .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .RowTemplate.Height = ScaleY(18)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Removes designer columns so the indexes used below are fixed: 0 time, 1
                ' frequency, 2 period, 3 WWZ, 4 semi-amplitude, 5 mean magnitude, 6 Eff.Nbr.DF, 7
                ' marker image, 8 and 9 the hidden raw values.
                .Columns.Clear()

            End With

            ' Column: Best-fit Time
            Dim cTime As New DataGridViewTextBoxCell
            ' Plain DataGridViewColumn objects with explicit cell templates; the template sets
            ' whether a column holds text or images.
            Dim colTime As DataGridViewColumn = New DataGridViewColumn()
            colTime.CellTemplate = cTime
            colTime.HeaderText = "Best-Fit Time"
            colTime.ReadOnly = True
            ' Clicking a visible header sorts through the SortCompare handler, which compares the
            ' cells as numbers.
            colTime.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colTime)

            ' Column: Best-fit Frequency
            Dim cFreq As New DataGridViewTextBoxCell
            Dim colFreq As DataGridViewColumn = New DataGridViewColumn()
            colFreq.CellTemplate = cFreq
            colFreq.HeaderText = "Best-Fit Frequency"
            colFreq.ReadOnly = True
            colFreq.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colFreq)

            ' Column: Best-fit Period
            Dim cPer As New DataGridViewTextBoxCell
            Dim colPer As DataGridViewColumn = New DataGridViewColumn()
            colPer.CellTemplate = cPer
            colPer.HeaderText = "Best-Fit Period"
            colPer.ReadOnly = True
            colPer.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colPer)

            ' Column: Max.WWZ-Value
            Dim cWWZ As New DataGridViewTextBoxCell
            Dim colWWZ As DataGridViewColumn = New DataGridViewColumn()
            colWWZ.CellTemplate = cWWZ
            colWWZ.HeaderText = "Max.WWZ-Value"
            colWWZ.ReadOnly = True
            colWWZ.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colWWZ)

            ' Column: Semi-Amplitude
            Dim cSemi As New DataGridViewTextBoxCell
            Dim colSemi As DataGridViewColumn = New DataGridViewColumn()
            colSemi.CellTemplate = cSemi
            colSemi.HeaderText = "Semi-Amplitude"
            colSemi.ReadOnly = True
            colSemi.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colSemi)

            ' Column: Mean Magnitude
            Dim cSemiMean As New DataGridViewTextBoxCell
            Dim colSemiMean As DataGridViewColumn = New DataGridViewColumn()
            colSemiMean.CellTemplate = cSemiMean
            colSemiMean.HeaderText = "Mean Magnitude"
            colSemiMean.ReadOnly = True
            colSemiMean.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colSemiMean)

            ' Column: Eff.Nbr.DF
            Dim cEffNbr As New DataGridViewTextBoxCell
            Dim colEffNbr As DataGridViewColumn = New DataGridViewColumn()
            colEffNbr.CellTemplate = cEffNbr
            colEffNbr.HeaderText = "Eff.Nbr.DF"
            colEffNbr.ReadOnly = True
            colEffNbr.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colEffNbr)

            ' Spalte "Show Indicator"
            Dim cImage As New DataGridViewImageCell
            Dim colImage As DataGridViewColumn = New DataGridViewColumn()
            colImage.CellTemplate = cImage
            colImage.HeaderText = "Show"
            colImage.ReadOnly = True
            colImage.SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns.Add(colImage)

            ' DoubleValue Time
            Dim cTime2 As New DataGridViewTextBoxCell
            Dim colTime2 As DataGridViewColumn = New DataGridViewColumn()
            colTime2.CellTemplate = cTime2
            colTime2.HeaderText = "DoubleValue Time"
            colTime2.ReadOnly = True
            ' Columns 8 and 9 hold the unrounded Double values, so the indicator gets exact
            ' coordinates rather than the rounded display text, and the marker match in
            ' WWZMaxValuesForm_DataGrid_Add compares with exact values.
            colTime2.Visible = False
            DGV.Columns.Add(colTime2)

            ' DoubleValue Freq
            Dim cFreq2 As New DataGridViewTextBoxCell
            Dim colFreq2 As DataGridViewColumn = New DataGridViewColumn()
            colFreq2.CellTemplate = cFreq2
            colFreq2.HeaderText = "DoubleValue Freq"
            colFreq2.ReadOnly = True
            colFreq2.Visible = False
            DGV.Columns.Add(colFreq2)


            ' The form is shown before its height is read, so the size used in the next line is
            ' the shown one.
            Me.Show()

            ' Me.Height - (Me.Height - Close_Btn.Top) equals Close_Btn.Top, so the grid ends just
            ' above the button; e.g. a Top of 300, border 1, frame border 4, caption 23 and
            ' ScaleY(12) returning 12 give 300 - 1 - 4 - 23 + 12 = 284.
            DGV.Height = Me.Height - (Me.Height - Close_Btn.Top) - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height - SystemInformation.CaptionHeight + ScaleY(12)

            ' Positions this form relative to the WWZ form that opened it.
            Base.SetWindowPlacement(WWZPerWinForm, Me, Base.eWindowPlacementMethod.cTopRightPlacement)
            ' force a total repaint of the Form, and display its child controls
            Application.DoEvents()
            ' Set only after the whole setup has run, so an exception before this point leaves the
            ' guard open for the next call.
            WWZMaxValuesFormLoaded = True

        Catch ex As Exception

        End Try

    End Sub ' InitializeDataGrid


    ''' <summary>
    ''' The next fill then writes from row 0: its first WWZMaxValuesForm_DataGrid_Add sets RowCount
    ''' to 1, dropping the old rows, and refills from the list.
    ''' </summary>
    Public Sub ResetDGV_RowCount()

        ' DataGridView clear
        DGVRowCountTotal = 0

    End Sub

    ''' <summary>
    ''' Passing True leaves the WWZ form's indicator alone; the default False pushes the marker
    ''' state read from the row tags to it after filling.
    ''' </summary>
    Public Sub WWZMaxValuesForm_DataGrid_Fill(Optional SkipHideDrawFreqIndicator As Boolean = False)

        Try
            ' activate DGV
            Me.Show()
            ' Updates stay suspended while rows are added. The matching False call is at the end
            ' of this method, in its Catch and in FormClosing.
            Base.set_wait_cursor(True)

            ' Range loop DGV
            For Each TP As PerWindow.WWZStatistic In ParentPerWin.WWZMaxStatisticList
                ' Each call appends one row at DGVRowCountTotal and advances it.
                WWZMaxValuesForm_DataGrid_Add(TP)
            Next TP

            If Not SkipHideDrawFreqIndicator Then
                ' Reads the tags the fill has just written, so only a row matching the indicator
                ' already on the WWZ form is drawn as visible.
                WWZMaxValuesForm_DGV_MarkerRow_SetVisibilityFromTag()
            End If
            ' User DGV
            Dim DGVCell As DataGridViewCell = DGV.Rows(CurrentCellRow).Cells(0)
            ' With an empty list or a CurrentCellRow beyond the last row, Rows throws, and the
            ' Catch below still resets the wait cursor.
            DGV.CurrentCell = DGVCell

            Base.set_wait_cursor(False)

        Catch ex As Exception
            Base.set_wait_cursor(False)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one statistic into the row at DGVRowCountTotal, growing RowCount by one first, and
    ''' advances the counter only if every step succeeds; an exception is logged and the row stays
    ''' unwritten but counted in RowCount.
    ''' </summary>
    Private Sub WWZMaxValuesForm_DataGrid_Add(MaximumHighBandAmp As PerWindow.WWZStatistic)

        Dim k As Integer
        Dim TDigits As Integer, FDigits As Integer, PDigits As Integer
        Try

            ' Setting RowCount, not adding rows, means a counter of 0 shrinks the grid back to a
            ' single row.
            DGV.RowCount = DGVRowCountTotal + 1

            ' DGV Number of decimal places
            TDigits = Belreno.PM.MainLevel.TimeSignificantDigits
            ' The period column uses the time's digit count, not the frequency's.
            k = TDigits
            FDigits = Belreno.PM.MainLevel.FrequencySignificantDigits
            ' The WWZ value, semi-amplitude, mean magnitude and Eff.Nbr.DF all use this theta
            ' digit count.
            PDigits = Belreno.PM.MainLevel.ThetaSignificantDigits

            ' DGV Fill
            ' Best-fit Time
            DGV.Rows(DGVRowCountTotal).Cells(0).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.Time, TDigits), TDigits)
            ' Best-fit Freq
            DGV.Rows(DGVRowCountTotal).Cells(1).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.Freq, FDigits), FDigits)
            ' Best-fit Period
            DGV.Rows(DGVRowCountTotal).Cells(2).Value = FormatDecimals(Math.Round(1 / MaximumHighBandAmp.Freq, k), k)
            ' Max.WWZ-Value
            DGV.Rows(DGVRowCountTotal).Cells(3).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.WWZ, PDigits), PDigits)

            ' Values are rounded first, then formatted to the same number of decimals, e.g.
            ' 0.123456 with 4 digits rounds to 0.1235 before formatting.
            DGV.Rows(DGVRowCountTotal).Cells(4).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.SemiAmpl, PDigits), PDigits)
            DGV.Rows(DGVRowCountTotal).Cells(5).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.MeanMag, PDigits), PDigits)
            DGV.Rows(DGVRowCountTotal).Cells(6).Value = FormatDecimals(Math.Round(MaximumHighBandAmp.EffNbr, PDigits), PDigits)

            ' show indicator ?
            DGV.Rows(DGVRowCountTotal).Cells(7).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' A row is marked only if the indicator is visible and both its Time and Freq equal
            ' the indicator's values exactly as Doubles.
            If (WWZPerWinForm.WWZIndicatorVisible = True AndAlso WWZPerWinForm.WWZIndicatorFreq = MaximumHighBandAmp.Freq AndAlso WWZPerWinForm.WWZIndicatorTime = MaximumHighBandAmp.Time) Then
                DGV.Rows(DGVRowCountTotal).Cells(7).Value = My.Resources.RadioButtonSel
                DGV.Rows(DGVRowCountTotal).Cells(7).Tag = MarkerRowIsSelectedTag
            Else
                DGV.Rows(DGVRowCountTotal).Cells(7).Value = My.Resources.RadioButtonUnsel
                DGV.Rows(DGVRowCountTotal).Cells(7).Tag = MarkerRowIsUnselctedTag
            End If

            ' Freeze double values
            DGV.Rows(DGVRowCountTotal).Cells(8).Value = MaximumHighBandAmp.Time
            ' Frequency stored unrounded next to the time, for
            ' WWZMaxValuesForm_DGV_MarkerRow_SetVisibilityFromTag.
            DGV.Rows(DGVRowCountTotal).Cells(9).Value = MaximumHighBandAmp.Freq

            ' User DGV
            DGV.CurrentCell = DGV.Rows(DGVRowCountTotal).Cells(0)

            ' Reached only when every cell was written.
            DGVRowCountTotal += 1


        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub


    ''' <summary>
    ''' Handles every cell click; only a cell whose Tag is one of the marker texts changes the
    ''' marker column, but the indicator is refreshed from the tags after any click on a data row.
    ''' </summary>
    Private Sub WWZMaxValuesForm_DataGrid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellClick
        ' This local variable hides the class's DGV field; it is set to the same grid on the next
        ' line.
        Dim DGV As DataGridView
        Dim RowCount As Integer
        Dim TagName As String
        Const TagName_MarkerRowSelected = "Marker-cell of row is selected"
        Const TagName_MarkerRowUnselected = "Marker-cell of row is unselcted"

        DGV = Me.DGV
        ' if e.RowIndex = -1 (e.g. clicking at the header), then do nothing
        If e.RowIndex = -1 Then Exit Sub
        ' Cells outside column 7 have no Tag, and a Nothing compared with a String counts as an
        ' empty string, so they do not match the marker texts.
        TagName = DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
        ' "Show/Hide Phase Indicator" clicked?
        If (TagName = MarkerRowIsSelectedTag OrElse TagName = MarkerRowIsUnselctedTag) Then
            ' loop for all visible rows
            RowCount = DGV.RowCount - 1
            ' Loops over DGV.RowCount rather than DGVRowCountTotal, so every grid row of the
            ' clicked column is set.
            For CellRowLoop = 0 To RowCount Step 1
                ' is the current DGV Row then select
                If e.RowIndex = CellRowLoop Then
                    DGV.Rows(CellRowLoop).Cells(e.ColumnIndex).Value = My.Resources.RadioButtonSel
                    DGV.Rows(CellRowLoop).Cells(e.ColumnIndex).Tag = TagName_MarkerRowSelected
                    ' Remembers the row so the next fill puts the current cell back on it.
                    CurrentCellRow = e.RowIndex
                Else
                    ' unselect all other DGV Rows                    
                    DGV.Rows(CellRowLoop).Cells(e.ColumnIndex).Value = My.Resources.RadioButtonUnsel
                    DGV.Rows(CellRowLoop).Cells(e.ColumnIndex).Tag = TagName_MarkerRowUnselected
                End If
            Next CellRowLoop
        End If

        DGV = Nothing

        ' Pushes the new selection to the WWZ form, or hides the indicator if no row is marked.
        WWZMaxValuesForm_DGV_MarkerRow_SetVisibilityFromTag()

    End Sub

    ''' <summary>
    ''' Hides the indicator, then looks for the first row whose column 7 Tag is the selected text
    ''' and, if one is found, sends that row's raw time and frequency to the WWZ form and draws the
    ''' indicator there.
    ''' </summary>
    Public Sub WWZMaxValuesForm_DGV_MarkerRow_SetVisibilityFromTag()
        Dim RowCount As Long
        Dim TagName As String
        Dim dX As Double, dY As Double

        Try

            WWZPerWinForm.WWZIndicatorVisible = False
            ' Runs before the rows are read, with the indicator already set to not visible.
            WWZPerWinForm.WWZIndicatorFromDGV(True)

            ' loop for all visible rows
            RowCount = DGVRowCountTotal - 1
            ' Runs over indexes 1 to DGVRowCountTotal and subtracts one on access, so rows 0 to
            ' DGVRowCountTotal - 1 are read; with no rows the loop does not run.
            For CellRowLoop = 1 To RowCount + 1 Step 1
                ' which DGV Cell(Row,7) is selected (Image-Cell Column7) 
                TagName = DGV.Rows(CellRowLoop - 1).Cells(7).Tag
                ' if "MarkerRowIsSelected" then take these data
                If TagName = MarkerRowIsSelectedTag Then
                    WWZPerWinForm.WWZIndicatorVisible = True
                    ' Get double values from the current Row
                    dX = DGV.Rows(CellRowLoop - 1).Cells(8).Value ' Time
                    ' The hidden cells keep the Double values written in
                    ' WWZMaxValuesForm_DataGrid_Add, so no text parsing happens here.
                    dY = DGV.Rows(CellRowLoop - 1).Cells(9).Value ' Frequency
                    WWZPerWinForm.WWZIndicatorTime = dX
                    WWZPerWinForm.WWZIndicatorFreq = dY
                    WWZPerWinForm.WWZIndicatorDraw(True)
                    ' Save the current Row
                    CurrentCellRow = CellRowLoop - 1
                    ' Only the first marked row is used, even if more than one carries the
                    ' selected tag.
                    Exit For
                End If
            Next CellRowLoop

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Compares two cells as numbers after converting their values to Double.
    ''' </summary>
    Private Sub WWZMaxValuesForm_DataGrid_CellSort(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DGV.SortCompare

        Try
            Dim val1 As Double = e.CellValue1
            Dim val2 As Double = e.CellValue2
            ' Returns -1 for a smaller first value and 1 otherwise, so two equal values also give
            ' 1.
            e.SortResult = If(val1 < val2, -1, 1)
            ' If the conversion throws, as for an image cell, this line is skipped and the grid
            ' uses its default comparison.
            e.Handled = True
        Catch
        End Try
    End Sub
    Private Sub WWZMaxValuesForm_DataGrid_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub WWZMaxValuesForm_DataGrid_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Commits a pending edit at once, so the grid raises CellValueChanged without the user
        ' leaving the cell.
        If DGV.IsCurrentCellDirty Then DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub


    Private Sub ShowHidePhaseWin_Btn_Click(sender As Object, e As EventArgs) Handles ShowHidePhaseWin_Btn.Click

        Try
            Dim tmpPerWinWindow As PhaseWindow
            ' add IPhaseWindow
            tmpPerWinWindow = WWZPerWinForm.ParentObsWin.PhaseWinCreateNew(True)
            tmpPerWinWindow.CreationDateJD = GetJulianDateNow()
            ' Closes the WWZ form's existing phase windows before a new form is assigned to
            ' PhaseWinForm.
            WWZPerWinForm.WWZ_Close_AllPhaseWindows()
            ' add Phase-Windows
            WWZPerWinForm.PhaseWinForm = WWZPerWinForm.ParentObsWin.PhaseWindowFormCreateNew(tmpPerWinWindow, True)
            ' The new phase form is tied to both the WWZ form and the new data object before it is
            ' shown.
            WWZPerWinForm.PhaseWinForm.InitAfterLoadingForWWZCase(WWZPerWinForm, tmpPerWinWindow)
            WWZPerWinForm.PhaseWinForm.Show()
            ' Placement is relative to this list, not to the WWZ form.
            Base.SetWindowPlacement(Me, WWZPerWinForm.PhaseWinForm, Base.eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
            ' nothing here
        End Try
    End Sub

End Class
