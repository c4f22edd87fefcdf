' Shows the parent PerWindowForm's significant peaks in a read-only grid of frequency, period,
' power and a radio-image draw indicator, and keeps that indicator in step with the parent's
' chart. The parent calls ProminentPeriodsForm_Init, which builds the grid once, resets the row
' counter and fills rows from ParentPerWin.PeakMatrix. Clicking an indicator cell moves the
' selected image to that row. ProminentPeriods_HideDrawFreqIndicator then scans the cell Tags and
' pushes the chosen frequency back to ParentPerWinForm. The parent's ProminentPeriodsFormVisible
' flag is set on init and cleared on close.
Option Compare Text

Public Class ProminentPeriodsForm
    Public ParentPerWinForm As PerWindowForm
    Public ParentPerWin As PerWindow

    ''' <summary>
    ''' Set once the grid's columns and handlers exist, so later DrawTable calls return at once
    ''' instead of adding them twice.
    ''' </summary>
    Dim aInit As Boolean = False
    ''' <summary>
    ''' Grid index of the row whose draw indicator is selected; FillTable makes that row's first
    ''' cell current, and it stays 0 until a selection is made.
    ''' </summary>
    Dim CurrSelRowId As Integer
    ''' <summary>
    ''' Count of rows written in the current fill, which is also the index of the next row to write.
    ''' </summary>
    Dim rCount As Integer = 0

    Private Sub Prominent_Periods_Form_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.StartPosition = FormStartPosition.Manual
            ' Starts the form at the primary screen's bottom-right corner, out of view, until
            ' DrawTable places it beside the parent.
            Dim myPoint As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)      'Set the Location
            Me.Location = myPoint
            Me.MdiParent = Belreno   'Set the parent form
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Prominent_Periods_Form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clearing the flag tells the parent window the table is gone before the form is
            ' disposed.
            ParentPerWinForm.ProminentPeriodsFormVisible = False
            Me.Dispose()
            ReleaseMemory()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Prominent_Periods_Form_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Private Sub Prominent_Periods_Form_Activated(sender As Object, e As System.EventArgs)
        ParentPerWinForm.ProminentPeriodsFormVisible = False     '7-27-2023
        Me.Close()      '7-25-2023
    End Sub

    '*******************************************************************************
    Public Sub ProminentPeriodsForm_Init(cParentWin As PerWindowForm)
        '---------------------------------------------------------------
        'called only when object is Initialized
        Try
            ' The parent must be stored first, since every later step reads ParentPerWinForm or
            ' ParentPerWin.
            ParentPerWinForm = cParentWin
            ParentPerWin = ParentPerWinForm.ParentPerWin
            ParentPerWinForm.ProminentPeriodsFormVisible = True
            Me.Text = cHdrText & ParentPerWinForm.Text
            ProminentPeriods_DrawTable()
            ' Showing the table repaints the parent, whose paint may already have filled it.
            Prominent_Periods_AddRow()
            ' Passing False lets the fill end by re-reading the selected indicator and updating
            ' the parent's chart.
            ProminentPeriods_FillTable(False)
        Catch ex As Exception
        End Try
    End Sub
    '*******************************************************************************
    Private Sub ProminentPeriods_DrawTable()
        Try
            If aInit = True Then Exit Sub
            Dim FreqHeader As String
            Dim PeriodHeader As String

            ' These handlers are attached in code rather than by Handles, so the aInit guard keeps
            ' them from being added more than once.
            With Me.DGV
                AddHandler .CellValueChanged, AddressOf ProminentPeriods_DGV_CellValueChanged
                AddHandler .CurrentCellDirtyStateChanged, AddressOf ProminentPeriods_DGV_CurrentCellDirtyStateChanged
                ' Rows come only from the fill code; users can resize columns but cannot add,
                ' delete or reorder rows or columns.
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
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns.Clear()
            End With

            ' Header text follows the parent's time base, matching the days or hours conversion in
            ' ProminentPeriods_Display_Row.
            If ParentPerWin.BaseIsDays Then
                FreqHeader = cDataGridView_Days_Col0_Header
                PeriodHeader = cDataGridView_Days_Col1_Header
            Else
                FreqHeader = cDataGridView_Hours_Col0_Header
                PeriodHeader = cDataGridView_Hours_Col1_Header
            End If

            'ADD Readonly columns
            Dim FreqDayCell As New DataGridViewTextBoxCell
            Dim DayPeriodCell As New DataGridViewTextBoxCell
            Dim PowerCell As New DataGridViewTextBoxCell
            Dim FreqIndicatorCell As New DataGridViewImageCell

            ' Each column is built from a cell template and marked read-only; the first three hold
            ' formatted numbers and the fourth holds the indicator image.
            Dim FreqDayColumn As New DataGridViewColumn
            FreqDayColumn.CellTemplate = FreqDayCell
            FreqDayColumn.HeaderText = FreqHeader
            FreqDayColumn.ReadOnly = True
            FreqDayColumn.MinimumWidth = ScaleX(90)
            FreqDayColumn.SortMode = DataGridViewColumnSortMode.Automatic
            Me.DGV.Columns.Add(FreqDayColumn)

            Dim DayPeriodColumn As New DataGridViewColumn
            DayPeriodColumn.CellTemplate = DayPeriodCell
            DayPeriodColumn.HeaderText = PeriodHeader
            DayPeriodColumn.ReadOnly = True
            DayPeriodColumn.MinimumWidth = ScaleX(90)
            DayPeriodColumn.SortMode = DataGridViewColumnSortMode.Automatic
            Me.DGV.Columns.Add(DayPeriodColumn)

            Dim PowerColumn As New DataGridViewColumn
            PowerColumn.CellTemplate = PowerCell
            PowerColumn.HeaderText = cDataGridView_Power_Col2_Header
            PowerColumn.ReadOnly = True
            PowerColumn.MinimumWidth = ScaleX(70)
            PowerColumn.SortMode = DataGridViewColumnSortMode.Automatic
            Me.DGV.Columns.Add(PowerColumn)

            Dim FreqIndicatorColumn As New DataGridViewColumn
            FreqIndicatorColumn.CellTemplate = FreqIndicatorCell
            FreqIndicatorColumn.HeaderText = cDataGridView_DrawFrequency_Col3_Header
            FreqIndicatorColumn.ReadOnly = True
            FreqIndicatorColumn.SortMode = DataGridViewColumnSortMode.Automatic
            Me.DGV.Columns.Add(FreqIndicatorColumn)

            ' The form is shown before sizing so Me.Height reflects the created window; the grid
            ' then fills the height below the caption, plus a small scaled margin.
            Me.Show()
            Me.DGV.Height = Me.Height - SystemInformation.BorderSize.Height -
                SystemInformation.FrameBorderSize.Height -
                SystemInformation.CaptionHeight + ScaleY(6)
            SetWindowPlacement(ParentPerWinForm, Me, eWindowPlacementMethod.cTopRightPlacement)  'locate pk form to top right of perwin form
            Application.DoEvents()
            ' Set last, so an exception earlier in the build leaves it False and a later call runs
            ' the build again.
            aInit = True
        Catch ex As Exception
        End Try
    End Sub
    '*******************************************************************************
    Sub Prominent_Periods_AddRow()
        ' Resetting the counter makes the next fill overwrite from row 0; because Display_Row sets
        ' RowCount to rCount + 1, the first new row also drops any rows left from an earlier fill.
        rCount = 0
    End Sub
    '*******************************************************************************
    '*******************************************************************************
    Sub ProminentPeriods_FillTable(Optional SkipHideDrawFreqIndicator As Boolean = False)
        Try
            Me.Show()
            set_wait_cursor(True)
            Dim currCell As DataGridViewCell
            ' PeakMatrix is read from index 1 up to NumberOfSignificantPeriods; entries that
            ' Display_Row skips add no row, so rCount can end below that count.
            For i = 1 To ParentPerWin.NumberOfSignificantPeriods
                ProminentPeriods_Display_Row(ParentPerWin.PeakMatrix(i))
            Next
            If SkipHideDrawFreqIndicator = False Then ProminentPeriods_HideDrawFreqIndicator()    '8-8-2023 - Skip
            ' Moves the current cell back to the selected row; with an empty grid this indexing
            ' throws and the Catch only resets the wait cursor.
            currCell = DGV.Rows(CurrSelRowId).Cells(0)
            DGV.CurrentCell = currCell
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
        End Try
    End Sub
    '*******************************************************************************
    Private Sub ProminentPeriods_Display_Row(ByVal kth As PerWindow.PeakMatElem)
        Try
            ' Entries with zero frequency whose power magnitude equals either fixed value produce
            ' no row and leave rCount unchanged.
            If kth.Freq = 0 AndAlso (Math.Abs(kth.power) = 9.99E+101 OrElse Math.Abs(kth.power) = 1.0E+99) Then Exit Sub
            ' Raising RowCount by one creates the row being written, so rows are filled strictly
            ' in order at index rCount.
            DGV.RowCount = rCount + 1
            ' Digit counts are read from the main form's settings for each row, so every fill uses
            ' the current precision.
            Dim aTimeSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.TimeSignificantDigits
            Dim aFrequencySignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.FrequencySignificantDigits
            Dim aThetaSignificantDigits As Integer = My.Forms.Belreno.PM.MainLevel.ThetaSignificantDigits
            If ParentPerWin.BaseIsDays Then
                DGV.Rows(rCount).Cells(0).Value = FormatDecimals(Math.Round(kth.Freq, aFrequencySignificantDigits), aFrequencySignificantDigits)
                DGV.Rows(rCount).Cells(1).Value = FormatDecimals(Math.Round(1 / kth.Freq, aTimeSignificantDigits), aTimeSignificantDigits)
            Else
                ' With an hours base the frequency is divided by 24 and the period multiplied by
                ' 24; for Freq 2 the row shows 2/24, about 0.0833, and a period of 12, where a
                ' days base would show 2 and 0.5.
                DGV.Rows(rCount).Cells(0).Value = FormatDecimals(Math.Round(kth.Freq / 24, aFrequencySignificantDigits), aFrequencySignificantDigits)
                DGV.Rows(rCount).Cells(1).Value = FormatDecimals(Math.Round(1 / kth.Freq * 24, aTimeSignificantDigits), aTimeSignificantDigits)
            End If
            DGV.Rows(rCount).Cells(2).Value = FormatDecimals(Math.Round(kth.power, aThetaSignificantDigits), aThetaSignificantDigits)
            DGV.Rows(rCount).Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Both frequencies are rounded to 10 decimals so tiny floating-point differences still
            ' let the parent's drawn frequency be marked selected.
            If ParentPerWinForm.FrequencyIndicatorVisible AndAlso Math.Round(ParentPerWinForm.FrequencyIndicatorFreq, 10) = Math.Round(kth.Freq, 10) Then
                DGV.Rows(rCount).Cells(3).Value = My.Resources.RadioButtonSel              '2-13-2016 - column 3 is now the draw indicator
                ' The Tag, not the image, records the state; the click handler and
                ' HideDrawFreqIndicator both test it.
                DGV.Rows(rCount).Cells(3).Tag = cDataGridView_FreqIndicator_Sel        '3-15-2016 - identify it selected for reference/identification later
            Else
                DGV.Rows(rCount).Cells(3).Value = My.Resources.RadioButtonUnsel            '2-13-2016 - column 3 is now the draw indicator
                DGV.Rows(rCount).Cells(3).Tag = cDataGridView_FreqIndicator_UnSel    '3-15-2016 - identify as unselected
            End If
            ' Each written row becomes current in turn, so after the loop the last row is current
            ' until FillTable moves to CurrSelRowId.
            DGV.CurrentCell = DGV.Rows(rCount).Cells(0)
            rCount += 1
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    '*******************************************************************************
    Private Sub ProminentPeriods_DGV_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellClick
        With DGV
            ' Header clicks carry row index -1 and are ignored.
            If e.RowIndex = -1 Then Exit Sub
            ' Only a cell tagged as unselected reacts, and only indicator cells carry such tags;
            ' every row's cell in that column is reset, and the clicked one becomes the single
            ' selected row.
            If .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = cDataGridView_FreqIndicator_UnSel OrElse .Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = cDataGridView_FreqIndicator_ClickUnSel Then
                For i = 0 To .RowCount - 1
                    If e.RowIndex <> i Then                                 'not new record
                        .Rows(i).Cells(e.ColumnIndex).Value = My.Resources.RadioButtonUnsel
                        .Rows(i).Cells(e.ColumnIndex).Tag = cDataGridView_FreqIndicator_UnSel
                    Else
                        .Rows(i).Cells(e.ColumnIndex).Value = My.Resources.RadioButtonSel
                        .Rows(i).Cells(e.ColumnIndex).Tag = cDataGridView_FreqIndicator_Sel
                        CurrSelRowId = e.RowIndex
                    End If
                Next
            End If
        End With
        ' Runs after every row click, so the parent's chart follows whichever row is now tagged
        ' selected.
        ProminentPeriods_HideDrawFreqIndicator()    '8-8-2023 - Skip
    End Sub
    '********************************************************************
    Private Sub ProminentPeriods_HideDrawFreqIndicator()                '8-6-2018 - Update row image when check box is changed
        Try
            ' The indicator is turned off first and the error bar redrawn; it is turned back on
            ' only if a selected Tag is found.
            ParentPerWinForm.FrequencyIndicatorVisible = False  '12-15-2019
            ParentPerWinForm.FindAndDisplayErrorBar(True)             '12-26-2018
            ' Grid row i - 1 is paired with PeakMatrix(i), the order in which FillTable wrote the
            ' rows; the first selected row found wins.
            For i = 1 To CLng(rCount)
                If DGV.Rows(i - 1).Cells(3).Tag = cDataGridView_FreqIndicator_Sel Then
                    ParentPerWinForm.FrequencyIndicatorVisible = True  '12-15-2019
                    ParentPerWinForm.FrequencyIndicatorFreq = ParentPerWin.PeakMatrix(i).Freq
                    ParentPerWinForm.RefreshChart()
                    CurrSelRowId = i - 1
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    '*******************************************************************************
    '*******************************************************************************
    Private Sub ProminentPeriods_DGV_SortCompare(sender As Object, e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles DGV.SortCompare
        Try
            ' Cell text is parsed back to Double so sorting is numeric, putting 10 after 9; equal
            ' values return 1, never 0. For the image column CDbl throws, Handled stays False, and
            ' the grid's default comparison applies.
            e.SortResult = If(CDbl(e.CellValue1) < CDbl(e.CellValue2), -1, 1)
            e.Handled = True
        Catch
        End Try
    End Sub
    '*******************************************************************************
    Private Sub ProminentPeriods_DGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub
    '*******************************************************************************
    Private Sub ProminentPeriods_DGV_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If DGV.IsCurrentCellDirty Then
            ' Committing at once makes a change take effect as soon as the cell turns dirty,
            ' rather than when the user leaves the cell.
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    '*******************************************************************************
    Private Const cHdrText As String = "Prominent periods of "

End Class
