''' <summary>
''' Shows one period-analysis window's results as a read-only table beside that window, one row per
''' analysed frequency. The caller passes the owning window to ShowPerWinTextualViewWnd, which links
''' both objects. It then builds the columns once in FillDGV and streams the rows in
''' FillDGVWithTextualResults, which also selects the peak row. The table shows a period or
''' frequency, then theta or WWZ power, plus U1 and U2 statistics only for FALC. Both the loaded
''' flag and the closing flag are kept across calls: the first stops a rebuild of the columns, the
''' second lets a close stop the row loop.
''' </summary>
Public Class PerWinTextualViewForm

    ''' <summary>
    ''' Both parent links are set by ShowPerWinTextualViewWnd, and every other handler dereferences
    ''' them. Calling anything else first ends in an exception that the Try blocks swallow.
    ''' </summary>
    Public ParentPerWinForm As PerWindowForm
    Public ParentPerWin As PerWindow
    Private PerWinTextualViewFormLoaded As Boolean = False
    ''' <summary>
    ''' Set by FormClosing so the row loop, which yields through DoEvents, can notice the close and
    ''' stop adding rows to a disposed grid.
    ''' </summary>
    Private PerWinTextualViewFormClosing As Boolean = False
    ''' <summary>
    ''' Index of the next row ADDDGVRow writes. It also serves as the row count, and nothing in this
    ''' class resets it.
    ''' </summary>
    Private ColIndex As Integer = 0

    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub
    Private Sub PerWinTextualViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The window is first placed at coordinates equal to the primary screen's width and
            ' height, so it stays out of view until FillDGV calls SetWindowPlacement next to the
            ' parent window.
            StartPosition = FormStartPosition.Manual
            Dim TempPoint As Point
            TempPoint = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Location = TempPoint
            Me.MdiParent = Belreno
            ' FALC adds two statistic columns, and the window starts at this scaled width.
            If ParentPerWin.PeriodAnalysisMethod = PMethod.cFALCAnalysis Then Width = ScaleX(290)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub PerWinTextualViewForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' This flag must be set before Dispose so that a FillDGVWithTextualResults loop still
            ' running through DoEvents exits at its next check.
            PerWinTextualViewFormClosing = True
            set_wait_cursor(False)
            ' Clears the parent's flag, which ShowPerWinTextualViewWnd set, so the parent treats
            ' the view as closed.
            ParentPerWinForm.PerWinTextualViewFormVisible = False
            Me.Dispose()
            ' Runs after Dispose and only uses the parent form, giving focus back to the period
            ' window.
            UpdateBelrenoTitleBar()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PerWinTextualViewForm_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        BringToFront()
    End Sub
    Private Sub PerWinTextualViewForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Try
            If ParentPerWin.PeriodAnalysisMethod = PMethod.cFALCAnalysis Then
                ' The window is kept at least 290 scaled pixels wide for FALC and 300 otherwise.
                ' For example, a drag down to 200 pixels snaps back to the scaled floor.
                Width = CInt(Maximum(ScaleX(290), Width))
            Else
                Width = CInt(Maximum(ScaleX(300), Width))
            End If
            ' A visible vertical scroll bar takes up width, so the grid is narrowed by that amount
            ' to keep the last column in view.
            If DGVThereIsAVBar(DGV) Then
                DGV.Width = Width - SystemInformation.VerticalScrollBarWidth
            Else
                DGV.Width = Width
            End If
            ' The grid fills the height left after the progress bar, the window borders, the
            ' caption and a 6-pixel scaled margin. FillDGV uses the same formula.
            DGV.Height = Height - DGV_PB.Height - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height - SystemInformation.CaptionHeight - ScaleY(6)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ShowPerWinTextualViewWnd(ByVal PPerWinForm As PerWindowForm)
        Try
            ' The parent links must be set before FillDGV, because the column headers depend on
            ' the window's unit, base and method.
            ParentPerWinForm = PPerWinForm
            ParentPerWinForm.PerWinTextualViewFormVisible = True
            ParentPerWin = ParentPerWinForm.ParentPerWin
            Text = "Textual view of " & ParentPerWinForm.Text
            FillDGV()
            FillDGVWithTextualResults()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub FillDGV()
        Try
            ' The columns and event handlers are built only on the first call. Later calls leave
            ' them in place, so the handlers are never attached twice.
            If PerWinTextualViewFormLoaded Then Exit Sub
            AddHandler DGV.CellValueChanged, AddressOf DGV_CellValueChanged
            AddHandler DGV.CurrentCellDirtyStateChanged, AddressOf DGV_CurrentCellDirtyStateChanged

            DGV_PB.Width = DGV.Width - ScaleX(10)
    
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
                .Columns.Clear()
            End With
            Dim TempStr As String
            ' UnitIsTime selects a period header and otherwise a frequency header. BaseIsDays
            ' selects days over hours, matching the conversion in ADDDGVRow.
            If ParentPerWin.UnitIsTime Then
                If ParentPerWin.BaseIsDays Then
                    TempStr = cUnitForFrequenciesInDaysInvLabel
                Else
                    TempStr = cUnitForFrequenciesInHoursInvLabel
                End If
            Else
                If ParentPerWin.BaseIsDays Then
                    TempStr = cUnitForFrequenciesInInvDaysLabel
                Else
                    TempStr = cUnitForFrequenciesInInvHoursLabel
                End If
            End If
            ' For a 2D WWZ window, the first column's header is a time header instead, whatever
            ' the unit.
            If ParentPerWin.Is2DWWZPerWin Then TempStr = cVetricalAxisLSPLogNName
            Dim NewTextBoxCell As DataGridViewTextBoxCell = New DataGridViewTextBoxCell()
            Dim NewColumn As DataGridViewColumn = New DataGridViewColumn()
            NewColumn.CellTemplate = NewTextBoxCell
            NewColumn.HeaderText = TempStr
            NewColumn.ReadOnly = True
            NewColumn.MinimumWidth = ScaleX(60)
            DGV.Columns.Add(NewColumn)

            Dim NewTextBoxCell1 As DataGridViewTextBoxCell = New DataGridViewTextBoxCell()
            Dim NewColumn1 As DataGridViewColumn = New DataGridViewColumn()
            NewColumn1.CellTemplate = NewTextBoxCell1
            NewColumn1.HeaderText = cThetaLongLabel
            NewColumn1.ReadOnly = True
            If ParentPerWin.Is2DWWZPerWin Then
                If ParentPerWin.UnitIsTime Then
                    NewColumn1.HeaderText = cWWZPowerVAxisInTimeTitle
                Else
                    NewColumn1.HeaderText = cWWZPowerVAxisInFrequencyTitle
                End If
            End If
            DGV.Columns.Add(NewColumn1)
            ' The third and fourth columns exist only for FALC. ADDDGVRow writes cells 2 and 3
            ' only when it is given real U values.
            If ParentPerWin.PeriodAnalysisMethod = PMethod.cFALCAnalysis Then
                Dim NewTextBoxCell2 As DataGridViewTextBoxCell = New DataGridViewTextBoxCell()
                Dim NewColumn2 As DataGridViewColumn = New DataGridViewColumn()
                NewColumn2.CellTemplate = NewTextBoxCell2
                NewColumn2.HeaderText = cU1StatisticTitle
                NewColumn2.ReadOnly = True
                DGV.Columns.Add(NewColumn2)
                Dim NewTextBoxCell3 As DataGridViewTextBoxCell = New DataGridViewTextBoxCell()
                Dim NewColumn3 As DataGridViewColumn = New DataGridViewColumn()
                NewColumn3.CellTemplate = NewTextBoxCell3
                NewColumn3.HeaderText = cU2StatisticTitle
                NewColumn3.ReadOnly = True
                DGV.Columns.Add(NewColumn3)
            End If

            ' The form is shown before its height is read, so that the grid's height is computed
            ' from the displayed size. DoEvents then lets it paint before the rows are added.
            Show()
            DGV.Height = Height - DGV_PB.Height - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height - SystemInformation.CaptionHeight - ScaleY(6)
            SetWindowPlacement(ParentPerWinForm, Me, eWindowPlacementMethod.cTopRightPlacement)
            System.Windows.Forms.Application.DoEvents()
            PerWinTextualViewFormLoaded = True

        Catch ex As Exception
        End Try
    End Sub
    Private Sub FillDGVWithTextualResults()
        Try
            ' LastPeak keeps the loop index of the best theta so far, and it starts at -1 until a
            ' value beats the sentinel from FindPerWinLastPeakValue.
            Dim LastPeak As Long = -1
            Dim LastThetaPeakValue As Double = FindPerWinLastPeakValue()
            Show()
            set_wait_cursor(True)
            DGV_PB.Step = 1
            DGV_PB.Minimum = 1
            DGV_PB.Maximum = ParentPerWin.Frequencies.Count
            DGV_PB.Value = 1
            DGV_PB.Visible = True
            Dim cc As Integer = 0
            ' The loop covers indices 1 through Count-2, so the table gets Count-2 rows, and index
            ' i lands in grid row i-1.
            For i As Long = 1 To ParentPerWin.Frequencies.Count - 2
                If ParentPerWin.PeriodAnalysisMethod = PMethod.cFALCAnalysis Then
                    ADDDGVRow(ParentPerWin.Frequencies(i), ParentPerWin.Thetas(i), ParentPerWin.FALC_U1(i), ParentPerWin.FALC_U2(i))
                Else
                    ' Non-FALC methods have no U statistics. The 9.99E+101 sentinel tells
                    ' ADDDGVRow to leave those cells unwritten.
                    ADDDGVRow(ParentPerWin.Frequencies(i), ParentPerWin.Thetas(i), 9.99E+101, 9.99E+101)
                End If
                Select Case ParentPerWin.PeriodAnalysisMethod
                    ' For these methods the peak is the lowest theta. For every other method it is
                    ' the highest.
                    Case PMethod.cGLSAnalysis, PMethod.cLombAnalysisCuspVersion, PMethod.cLombAnalysis, PMethod.cLaflerKinmanAnalysis, PMethod.cFALCAnalysis
                        If ParentPerWin.Thetas(i) < LastThetaPeakValue Then
                            LastThetaPeakValue = ParentPerWin.Thetas(i)
                            LastPeak = i
                        End If
                    Case Else
                        If ParentPerWin.Thetas(i) > LastThetaPeakValue Then
                            LastThetaPeakValue = ParentPerWin.Thetas(i)
                            LastPeak = i
                        End If
                End Select

                ' The UI is yielded about every tenth of the list. For example, with 1000
                ' frequencies CInt gives 100, so DoEvents runs about every hundred rows.
                If cc = CInt(ParentPerWin.Frequencies.Count / 10) Then
                    Application.DoEvents()
                    cc = 0
                End If
                cc = cc + 1
                DGV_PB.Increment(1)

                ' A close request seen during DoEvents ends filling at once, before the next row
                ' is touched.
                If PerWinTextualViewFormClosing Then
                    set_wait_cursor(False)
                    Exit Sub
                End If
            Next
            ' Turns the 1-based loop index back into the 0-based row index. For example, a peak at
            ' i = 5 selects row 4, which scrolls it into view.
            Dim TempCell As DataGridViewCell = DGV.Rows(CInt(LastPeak - 1)).Cells(0)
            DGV.CurrentCell = TempCell
            set_wait_cursor(False)
            DGV_PB.Visible = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the starting value for the peak search. It is +9.99E+101 when the peak is a minimum,
    ''' so any real theta is lower, and -9.99E+101 when the peak is a maximum.
    ''' </summary>
    Private Function FindPerWinLastPeakValue() As Double
        Select Case ParentPerWin.PeriodAnalysisMethod
            Case PMethod.cGLSAnalysis, PMethod.cLombAnalysisCuspVersion, PMethod.cLombAnalysis, PMethod.cLaflerKinmanAnalysis, PMethod.cFALCAnalysis
                Return 9.99E+101
            Case Else
                Return -9.99E+101
        End Select
    End Function

    Private Sub ADDDGVRow(ByVal Freq As Double, ByVal oTheta As Double, ByVal U1 As Double, ByVal U2 As Double)
        Try
            ' The grid grows by one row per call, which creates row ColIndex before its cells are
            ' written.
            DGV.RowCount = ColIndex + 1
            Dim FrequencySdValue As Integer
            Dim ThetaSdValue As Integer = Belreno.PM.MainLevel.ThetaSignificantDigits
            If ParentPerWin.UnitIsTime Then
                FrequencySdValue = Belreno.PM.MainLevel.TimeSignificantDigits
            Else
                FrequencySdValue = Belreno.PM.MainLevel.FrequencySignificantDigits
            End If
            ' Freq is treated as cycles per day. For Freq = 2, the period is 0.5 d or 12 h, and
            ' the hourly frequency is 2/24 ≈ 0.0833 1/h.
            If ParentPerWin.BaseIsDays Then
                If ParentPerWin.UnitIsTime Then
                    DGV.Rows(ColIndex).Cells(0).Value = FormatDecimals(System.Math.Round(1.0 / Freq, FrequencySdValue), FrequencySdValue)
                Else
                    DGV.Rows(ColIndex).Cells(0).Value = FormatDecimals(System.Math.Round(Freq, FrequencySdValue), FrequencySdValue)
                End If
            Else
                If ParentPerWin.UnitIsTime Then
                    DGV.Rows(ColIndex).Cells(0).Value = FormatDecimals(System.Math.Round(1.0 / Freq * 24.0, FrequencySdValue), FrequencySdValue)
                Else
                    DGV.Rows(ColIndex).Cells(0).Value = FormatDecimals(System.Math.Round(Freq / 24.0, FrequencySdValue), FrequencySdValue)
                End If
            End If
            DGV.Rows(ColIndex).Cells(1).Value = FormatDecimals(System.Math.Round(oTheta, ThetaSdValue), ThetaSdValue)
            ' The sentinel marks a non-FALC row, whose grid has no cells 2 and 3. U values are
            ' shown to 7 decimals whatever the digit settings are.
            If Not U1 = 9.99E+101 Then
                DGV.Rows(ColIndex).Cells(2).Value = FormatDecimals(System.Math.Round(U1, 7), 7)
                DGV.Rows(ColIndex).Cells(3).Value = FormatDecimals(System.Math.Round(U2, 7), 7)
            End If
            ' Moving the current cell to the new row keeps the latest row in view while the table
            ' fills.
            DGV.CurrentCell = DGV.Rows(ColIndex).Cells(0)
            ColIndex += 1
        Catch ex As Exception
            ' Failures in a row are logged and the loop carries on, so one bad value does not stop
            ' the table.
            LogException(ex, False)
        End Try
    End Sub
    Private Sub DGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DGV_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A dirty cell is committed straight away so CellValueChanged fires without the user
        ' leaving the cell.
        If DGV.IsCurrentCellDirty Then
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Const cUnitForFrequenciesInDaysInvLabel As String = "Period [d]"
    Private Const cUnitForFrequenciesInHoursInvLabel As String = "Period [h]"
    Private Const cUnitForFrequenciesInInvDaysLabel As String = "Frequency [1/d]"
    Private Const cUnitForFrequenciesInInvHoursLabel As String = "Frequency [1/h]"
    Private Const cVetricalAxisLSPLogNName As String = "Time [JD]"
    Private Const cThetaLongLabel As String = "Theta"
    Private Const cWWZPowerVAxisInTimeTitle As String = "WWZ power (period)"
    Private Const cWWZPowerVAxisInFrequencyTitle As String = "WWZ power (frequency)"
    Private Const cU1StatisticTitle As String = "U1 statistic"
    Private Const cU2StatisticTitle As String = "U2 statistic"

    Private Function DGVThereIsAVBar(ByVal Grid As DataGridView) As Boolean
        ' A visible vertical bar is detected by looking for a visible VScrollBar among the grid's
        ' child controls.
        For Each Ctl As Control In Grid.Controls
            If TypeOf Ctl Is VScrollBar AndAlso Ctl.Visible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The period window becomes the active child again, so the main window's caption and menus
    ''' follow it.
    ''' </summary>
    Private Sub UpdateBelrenoTitleBar()
        ' Does nothing when there is no parent or it is already disposed, since the view can
        ' outlive its period window.
        If Not IsNothing(ParentPerWinForm) AndAlso Not ParentPerWinForm.IsDisposed Then ParentPerWinForm.Activate()
    End Sub

End Class
