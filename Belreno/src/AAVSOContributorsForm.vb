Option Compare Text

''' <summary>
''' AAVSO Contributor Checkboxes form for AAVSO Light Curves (shown in MDIParent).
''' </summary>
Public Class AAVSOContributorsForm
    Private myParentObsWinForm As ObsWindowForm
    Public SortedAAVSOContributorsDT As DataTable
    Private ColObsCode As Short = 0
    Private ColObsCount As Short = 1
    ''' <summary>
    ''' -1 means the grid columns are not yet built; ObsCodeIsChecked relies on this.
    ''' </summary>
    Private ColP As Short = -1    'set in InitializeAAVSOContributorsDGVColumns
    ''' <summary>
    ''' Matches the Highlight column's index in the grid layout.
    ''' </summary>
    Private ColH As Short = 7
    Private mySortOrder As SortOrder = SortOrder.Ascending
    Private FirstTimeShown As Boolean
    Private DTPopulated As Boolean
    Private Refreshing As Boolean
    Private DGVInitialized As Boolean
    ''' <summary>Total number of Observations currently shown (all that are checked).</summary>
    Public TotalNbrVisibleObs As Long = 0
    ''' <summary>
    ''' True while the user's DGV changes are being applied, so that Form_Update() and 
    ''' DGV_UpdateTotalNbrObsLabel() do not recount the labels.
    ''' </summary>
    Private AvoidFormUpdate As Boolean = False
    ''' <summary>
    ''' True if SetVisibleCore should be overridden to keep form from being shown automatically in 
    ''' non-user-initiated code. Set to False when the form is shown using a Form_Show() method.
    ''' </summary>
    Private OverrideSetVisibleCore As Boolean = True

    Private Const cTextPre As String = "AAVSO Contributors - "
    Public Const cTotalObsLabel As String = "Total Observations: "
    ''' <summary>Count used for a blank count cell when sorting.</summary>
    Private Const cBlankNbrColumn As String = "0"
    ' Columns of ObsWindow.GetAAVSOContributorsRows (the Display and Highlight names also name the
    ' grid's check-box columns).
    Private Const cObsCodeCol As String = d.ooj
    Private Const cObsCodeNameCol As String = d.ool
    Private Const cCountCol As String = d.oon
    Private Const cDisplayCol As String = d.oov
    Private Const cHighlightCol As String = d.oox
    ' Grid column names and header texts.
    Private Const cObsCode As String = "ObsCode"
    Private Const cObsCodeP As String = "Obs Code"
    Private Const cObsCodeName As String = "ObsName"
    Private Const cObsCodePH As String = "Observer"
    Private Const cObsCount As String = "ObsCount"
    Private Const cObsCountP As String = "# Obs"
    Private Const cPeakDate As String = "PeakDate"
    Private Const cPeakDateP As String = "Peak Date"
    Private Const cPeakMag As String = "PeakMag"
    Private Const cPeakMagP As String = "Peak Mag"
    Private Const cFirstMagDate As String = "FirstMagDate"
    Private Const cFirstMagDateP As String = "First Date"
    Private Const cDisplayColP As String = "Show"
    Private Const cHighlightColH As String = "Highlight"

    ''' <summary>
    ''' Sort Comparer object for Sort method of the DGV.
    ''' </summary>
    Private Class MySortComparer : Implements IComparer
        ''' <summary>
        ''' SortOrder.None leaves the modifier at 1, which sorts ascending.
        ''' </summary>
        Private ReadOnly sortOrderModifier As Integer = 1
        Private myDGV As DataGridView

        Public Sub New(ByVal sortOrder As SortOrder)
            If sortOrder = SortOrder.Descending Then
                sortOrderModifier = -1
            ElseIf sortOrder = SortOrder.Ascending Then
                sortOrderModifier = 1
            End If
        End Sub

        Public Sub SetDGV(ByVal TheDGV As DataGridView)
            myDGV = TheDGV
        End Sub

        ''' <summary>
        ''' Rows with equal counts compare as 0, so their relative order after sorting is not
        ''' defined.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare
            Dim row1 As DataGridViewRow = DirectCast(x, DataGridViewRow)
            Dim row2 As DataGridViewRow = DirectCast(y, DataGridViewRow)
            Dim str1 As String = CStr(row1.Cells(myDGV.Columns(cObsCount).Index).Value)
            Dim str2 As String = CStr(row2.Cells(myDGV.Columns(cObsCount).Index).Value)
            'Blank entries get a substitute count
            If str1.Length = 0 Then str1 = cBlankNbrColumn
            If str2.Length = 0 Then str2 = cBlankNbrColumn

            'When Ascending, smallest count goes to the top; when Descending, largest at top
            If CLng(str1) < CLng(str2) Then
                Return -1 * sortOrderModifier
            ElseIf CLng(str1) > CLng(str2) Then
                Return 1 * sortOrderModifier
            Else
                'Sort is NOT done on Obs Code column when counts are equal
                Return 0
            End If
        End Function
    End Class

    Private Sub AAVSO_Contributors_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.StartPosition = FormStartPosition.Manual
        ' Starts just past the primary screen's bottom-right corner so the form is not seen before
        ' Form_Show places it.
        Dim OffScreen As New Point(Screen.PrimaryScreen.Bounds.Width,
                                   Screen.PrimaryScreen.Bounds.Height)
        Me.Location = OffScreen
        Me.MdiParent = My.Forms.Belreno
        InitializeAAVSOContributorsDGV()
    End Sub

    ''' <summary>
    ''' The form is hidden and reused rather than disposed. The flag is cleared first so Form_Update
    ''' stops refreshing a hidden form.
    ''' </summary>
    Private Sub AAVSOContributorsForm_FormClosing(ByVal sender As Object,
                                                  ByVal e As FormClosingEventArgs) _
                                                  Handles Me.FormClosing
        myParentObsWinForm.AAVSOContributorsFormVisible = False
        'Special case: For MdiChild forms, MUST Cancel rather than let it set AAVSOContributorsForm.Close
        e.Cancel = True
        Me.Hide()
        ReleaseMemory()
    End Sub

    Private Sub AAVSOContributorsForm_MouseClick(ByVal sender As Object, 
                                     ByVal e As MouseEventArgs) _
                                     Handles Me.MouseClick
        'Bring this MdiChild form to the front when clicked
        Me.BringToFront()
    End Sub

    Private Sub AAVSOContributorsDGV_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            Dim RowI As Integer = DGV.HitTest(e.Location.X, e.Location.Y).RowIndex
            Dim ColI As Integer = DGV.HitTest(e.Location.X, e.Location.Y).ColumnIndex
            Dim ColName As String = DGV.Columns(ColI).Name
            ' Row -1 is the header row, so only a left click on the count header sorts. A click
            ' outside any column gives ColI -1; Columns(-1) then throws and the empty Catch
            ' ignores the click.
            If RowI = -1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                If ColName = cObsCount Then
                    SortMyDGV() 'toggle sort order
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Initialize(ByVal mParentObsWinForm As ObsWindowForm)
        myParentObsWinForm = mParentObsWinForm
    End Sub

    ''' <summary>
    ''' Read DT to find all AAVSO Contributor Observation Code rows to display, 
    ''' analyze counts relative to current time/phase limits, populate the DGV 
    ''' and show the form. Sets OverrideSetVisibleCore False.
    ''' </summary>
    ''' <param name="cParentObsWinForm">Parent Obs Window Form.</param>
    ''' <param name="Deferred">Optional: If true, place the form off screen instead of showing it in place</param>
    Public Sub Form_Show(ByVal cParentObsWinForm As ObsWindowForm,
                         Optional ByVal Deferred As Boolean = False)
        ' Order matters: the table is filled before showing is allowed; the form is placed only on
        ' its first non-deferred show; and it is sized after Show so column widths are real.
        Try
            set_wait_cursor(True)
            myParentObsWinForm = cParentObsWinForm
            Me.Text = cTextPre & Me.myParentObsWinForm.Text

            PopulateDT()
            OverrideSetVisibleCore = False
            If Not Deferred Then Me.Visible = True
            If Not FirstTimeShown AndAlso Not Deferred Then SetWindowPlacement(cParentObsWinForm, Me, eWindowPlacementMethod.cTopRightPlacement)
            FirstTimeShown = True
            If Deferred Then
                ' Deferred shows keep the form far to the right, off screen, while still letting
                ' it load and size.
                Me.Left = ScaleX(5000)
            End If
            Me.Show()
            DGVDoneLoading()
            myParentObsWinForm.AAVSOContributorsFormVisible = True
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Update this form's counts and labels based on the presence of new data to represent 
    ''' (for example when an ObsWindowForm becomes active).
    ''' </summary>
    Public Sub Form_Update()
        Try
            ' Updates run only for an AAVSO light curve whose contributors window is open.
            If IsNothing(myParentObsWinForm) Then Exit Sub
            If Not myParentObsWinForm.ParentObsWin.IsAAVSOLightCurve Then Exit Sub
            If Not myParentObsWinForm.AAVSOContributorsFormVisible Then Exit Sub

            If Not AvoidFormUpdate Then
                Form_Show(myParentObsWinForm) 'update all Counts
                DGV_UpdateTotalNbrObsLabel()    'and update total obs count
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Full re-initialization (Obs Codes getting re-assigned).
    ''' </summary>
    ''' <remarks>This goes to the DT entries to get current checkbox values</remarks>
    Public Sub Form_Reset()
        ' Clears the grid columns and resets both flags so PopulateDT rebuilds the grid from fresh
        ' table entries.
        Try
            SortedAAVSOContributorsDT.Clear()
            DGV.DataSource = Nothing
            DGV.Columns.Clear()
            DGVInitialized = False
            DTPopulated = False
            PopulateDT()
            DGV_UpdateTotalNbrObsLabel()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Read DT to find all AAVSO Contributor Observation Code rows to display, 
    ''' analyze counts relative to current time/phase limits, and fill the DGV.
    ''' This goes to the DT entries to get current checkbox values.
    ''' </summary>
    Public Sub PopulateDT()
        Try
            set_wait_cursor(True)
            ' Lets the wait cursor appear before the counting loop.
            Application.DoEvents()
            Dim myParentObsWin As ObsWindow = Me.myParentObsWinForm.ParentObsWin
            Dim LowLimitDate As Double = myParentObsWin.GetXAxisMinVisible
            Dim HighLimitDate As Double = myParentObsWin.GetXAxisMaxVisible
            Dim LowPhase As Double = myParentObsWin.GetYAxisMinVisible
            Dim HighPhase As Double = myParentObsWin.GetYAxisMaxVisible
            Dim i As Long, NbrObs As Long

            'Get just the AAVSO Contributors
            If IsValidKey(SortedAAVSOContributorsDT) Then
                SortedAAVSOContributorsDT.Clear()
            End If
            Me.SortedAAVSOContributorsDT = myParentObsWin.GetAAVSOContributorsRows() 'this captures new CurrentObsCode, Display, Highlight entries
            Dim myTempDT As DataTable = Me.SortedAAVSOContributorsDT.Copy  'so I can change the SortedAAVSOContributorsDT entries 
            Me.TotalNbrVisibleObs = 0
            'Go from top to bottom dealing only with non-blank Observation Code values
            set_wait_cursor(True)
            For Each rw As DataRow In myTempDT.Rows
                If Not IsDBNull(rw(cObsCodeCol)) Then
                    Dim CurrentObsCode As String = rw(cObsCodeCol)
                    'Set the new Count column
                    If rw(cDisplayCol) Then
                        NbrObs = myParentObsWin.GetNotHiddenVisiblePointsCount(LowLimitDate, HighLimitDate, 
                                    LowPhase, HighPhase, CurrentObsCode)
                    Else
                        NbrObs = 0
                    End If
                    Me.SortedAAVSOContributorsDT.Rows(i)(cCountCol) = NbrObs
                    TotalNbrVisibleObs += NbrObs
                    'Set Obs Code name
                    Dim obsName As String = myParentObsWin.GetAAVSOContributorsObsCodeName(CurrentObsCode)
                    Me.SortedAAVSOContributorsDT.Rows(i)(cObsCodeNameCol) = obsName
                    ' i advances only for kept rows, so it always indexes the same row in the
                    ' shrinking table. For rows [A, blank, B]: A is at 0, then i becomes 1; the
                    ' blank row is removed at 1; B has moved to 1 and is written there.
                    i += 1
                Else 'Remove those entries that aren't being used
                    Me.SortedAAVSOContributorsDT.Rows.RemoveAt(i)
                End If
            Next
            Me.TotalNbrObs_Lbl.Text = "Total Observations: " & TotalNbrVisibleObs
            Me.TotalNbrObs_Lbl.Refresh()

            'Write the AAVSO Contributor Codes and their counts into DGV
            set_wait_cursor(True)
            InitializeAAVSOContributorsDGVColumns(SortedAAVSOContributorsDT)
            Me.DTPopulated = True
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    Private Sub InitializeAAVSOContributorsDGV()
        Try
            Me.DGV.Dock = DockStyle.None
            Me.DGV.AllowUserToAddRows = False
            Me.DGV.AllowUserToDeleteRows = False
            Me.DGV.AllowUserToOrderColumns = False
            Me.DGV.MultiSelect = False
            Me.DGV.AllowUserToResizeColumns = True
            Me.DGV.RowHeadersVisible = False
            Me.DGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            Me.DGV.AllowUserToResizeRows = False
            Me.DGV.ColumnHeadersDefaultCellStyle.SelectionBackColor = Me.DGV.ColumnHeadersDefaultCellStyle.BackColor
            Me.DGV.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.Black
            Me.DGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Me.DGV.EnableHeadersVisualStyles = False
            Me.DGV.EditMode = DataGridViewEditMode.EditOnEnter
            Me.DGV.Top = Me.TotalNbrObs_Lbl.Top + Me.TotalNbrObs_Lbl.Height + ScaleY(5)
            AddHandler Me.DGV.MouseUp, AddressOf AAVSOContributorsDGV_MouseUp
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Height is capped at 60% of the primary screen. On a 1080-pixel screen the cap is 648; past
    ''' it a scrollbar appears, so its width is added to the form width.
    ''' </summary>
    Private Sub DGVDoneLoading()
        Try
            'Size height always (width fills automatically)
            Dim NominalHeight As Integer
            Dim TooLongFlag As Boolean = False
            For Each rw As DataGridViewRow In DGV.Rows
                NominalHeight += rw.Height
            Next
            NominalHeight += DGV.ColumnHeadersHeight
            If NominalHeight > 0.6 * Screen.PrimaryScreen.Bounds.Height Then
                DGV.Height = 0.6 * Screen.PrimaryScreen.Bounds.Height
                TooLongFlag = True
            Else
                DGV.Height = NominalHeight
            End If

            'Get some good DGV column widths set before getting DGV width
            Me.Show()
            Application.DoEvents()
            Dim NominalColumnWidth As Integer
            For Each c As DataGridViewColumn In Me.DGV.Columns
                NominalColumnWidth += c.Width
            Next
            'Size the form's width
            If TooLongFlag Then
                Me.Width = NominalColumnWidth + SystemInformation.VerticalScrollBarWidth + 
                           ScaleX(15)
            Else
                Me.Width = NominalColumnWidth + ScaleX(15)
            End If
            Me.Show()
            Application.DoEvents()
            ' Form height = grid bottom + top and bottom frame borders + caption, plus 10 scaled
            ' pixels of margin.
            Me.Height = Me.DGV.Top + Me.DGV.Height + 2 * SystemInformation.FrameBorderSize.Height + SystemInformation.CaptionHeight
            Me.Height += ScaleY(10)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InitializeAAVSOContributorsDGVColumns(ByVal a As DataTable)
        Try
            'Size Cols in current DGV widths, setting new column widths the same as old
            Dim ColumnWidths(a.Columns.Count) As Integer
            Dim CheckBoxCol As New DataGridViewCheckBoxColumn
            Dim CheckBoxCol2 As New DataGridViewCheckBoxColumn
            ' After the first build the grid is never rebuilt here. PopulateDT then only refreshes
            ' the table and label. Form_Reset clears DGVInitialized to force a rebuild.
            If Me.DGVInitialized Then Exit Sub
            'DataTable gets copied into DGV
            DGV.DataSource = Nothing
            DGV.Rows.Clear()
            ' Suppresses CellValueChanged while the grid is filled from code.
            Refreshing = True
            For i As Short = 0 To (DGV.ColumnCount - 1)
                ColumnWidths(i) = DGV.Columns(i).Width
            Next
            Dim j As Short = 0
            ' Six text columns, then the two checkbox columns inserted at 6 and 7. Elsewhere the
            ' code uses cell indexes 0 (obs code), 2 (count), 6 (Display) and 7 (Highlight), so
            ' this order must not change.
            DGV.ColumnCount = 6
            DGV.Columns(j).Name = cObsCode
            DGV.Columns(j).HeaderText = cObsCodeP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = True
            ColObsCode = j
            j += 1
            DGV.Columns(j).Name = cObsCodeName
            DGV.Columns(j).HeaderText = cObsCodePH
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).MinimumWidth = ScaleX(130)
            DGV.Columns(j).ReadOnly = True
            j += 1
            DGV.Columns(j).Name = cObsCount
            DGV.Columns(j).HeaderText = cObsCountP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = True
            j += 1
            DGV.Columns(j).Name = cPeakDate
            DGV.Columns(j).HeaderText = cPeakDateP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = True
            j += 1
            DGV.Columns(j).Name = cPeakMag
            DGV.Columns(j).HeaderText = cPeakMagP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = True
            j += 1
            DGV.Columns(j).Name = cFirstMagDate
            DGV.Columns(j).HeaderText = cFirstMagDateP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = True
            j += 1
            DGV.Columns.Insert(j, CheckBoxCol)
            DGV.Columns(j).Name = cDisplayCol
            DGV.Columns(j).HeaderText = cDisplayColP
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = False
            ColP = j
            j += 1
            DGV.Columns.Insert(j, CheckBoxCol2)
            DGV.Columns(j).Name = cHighlightCol
            DGV.Columns(j).HeaderText = cHighlightColH
            DGV.Columns(j).ToolTipText = ""
            DGV.Columns(j).SortMode = DataGridViewColumnSortMode.Automatic
            DGV.Columns(j).Width = ColumnWidths(j)
            DGV.Columns(j).ReadOnly = False
            ColH = j

            For i As Short = 0 To a.Rows.Count - 1
                DGV.Rows.Add()
                For ii As Short = 0 To a.Columns.Count - 1
                    ' Copies by position, so DataTable column ii must be the same field as grid
                    ' column ii. The table's column order must match the eight grid columns built
                    ' above, and it may have no more than eight.
                    DGV.Rows(i).Cells(ii).Value = a.Rows(i).ItemArray(ii) 'each column is done in order sequentially on each row at a time
                Next
            Next
            Refreshing = False
            DGVInitialized = True
            DGV.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recounts every row against the current time and phase limits. Unchecked rows get 0. It does
    ''' nothing while a checkbox edit is being applied.
    ''' </summary>
    Public Sub DGV_UpdateTotalNbrObsLabel()
        'Recount # Obs within the time and phase limits that are in effect
        Try
            If AvoidFormUpdate Then Exit Sub
            set_wait_cursor(True)
            TotalNbrVisibleObs = 0
            Dim myNbr As Long
            Dim myParentObsWin As ObsWindow = Me.myParentObsWinForm.ParentObsWin
            Dim LowLimitDate As Double = myParentObsWin.GetXAxisMinVisible
            Dim HighLimitDate As Double = myParentObsWin.GetXAxisMaxVisible
            Dim LowPhase As Double = myParentObsWin.GetYAxisMinVisible
            Dim HighPhase As Double = myParentObsWin.GetYAxisMaxVisible

            For i As Short = 0 To DGV.Rows.Count - 1
                If CBValIsTrue(GetCurrentDGVCell(DGV, i, ColP)) Then
                    myNbr = myParentObsWin.GetNotHiddenVisiblePointsCount(LowLimitDate, HighLimitDate, 
                                LowPhase, HighPhase, GetCurrentDGVCell(DGV, i, 0))
                Else
                    myNbr = 0
                End If
                ' Refreshing keeps this write from being treated as a user edit.
                Me.Refreshing = True
                DGV.Rows(i).Cells(2).Value = CStr(myNbr)
                Me.Refreshing = False
                TotalNbrVisibleObs += myNbr
            Next

            TotalNbrObs_Lbl.Text = cTotalObsLabel & TotalNbrVisibleObs
            TotalNbrObs_Lbl.Refresh()
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    Private Sub SortMyDGV()
        'Sort on Obs Count column only
        Try
            ' The comparer takes the order before it is toggled. mySortOrder starts Ascending, so
            ' the first click sorts smallest first and the next click largest first.
            Dim Comparer As New MySortComparer(mySortOrder) 'set new descending/ascending order
            If mySortOrder = SortOrder.Ascending Then
                mySortOrder = SortOrder.Descending
            Else
                mySortOrder = SortOrder.Ascending
            End If
            Comparer.SetDGV(DGV)
            DGV.Sort(Comparer)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles edits to the Display and Highlight checkboxes. Programmatic writes are ignored
    ''' because they set Refreshing first.
    ''' </summary>
    Private Sub AAVSOContributorsDGV_CellValueChanged(ByVal sender As DataGridView,
                                          ByVal e As DataGridViewCellEventArgs) _
                                          Handles DGV.CellValueChanged
        Try
            'Catch each Contributor's checkbox changes here
            If Me.Refreshing Then Exit Sub
            If e.RowIndex = -1 Then Exit Sub
            set_wait_cursor(True)
            Me.DGV.Refresh()
            Me.BringToFront()

            'Get some pointers
            Dim myParentObsWin As ObsWindow = Me.myParentObsWinForm.ParentObsWin

            Select Case e.ColumnIndex
                ' The total is updated incrementally. This depends on cell 2 holding the row's
                ' current count, which is 0 while unchecked. Example: total 120, unchecking a row
                ' showing 30 gives 90 and sets that cell to "0".
                Case Is = ColP
                    'Handles both update and clear-to-False state (called when user clicks a row's checkbox)
                    myParentObsWin.RemoveAAVSOContributorRowFromDT()
                    myParentObsWin.UpdateAAVSOContributorRowInDT(Me.DGV.Rows(e.RowIndex).Cells(0).Value,
                                                Me.DGV.Rows(e.RowIndex).Cells(6).Value, False)

                    If Me.DGV.Rows(e.RowIndex).Cells(6).Value Then
                        'Count this contributor's obs within the current time and phase limits
                        ' and add this to the current total count to get new total count
                        Me.Refreshing = True
                        ' Stays True through RedrawLine and RedrawForm, so a Form_Update reached
                        ' from them does not rebuild the counts mid-edit. It is reset only after
                        ' both redraws.
                        Me.AvoidFormUpdate = True
                        Dim LLD As Double = myParentObsWin.GetXAxisMinVisible
                        Dim HLD As Double = myParentObsWin.GetXAxisMaxVisible
                        Dim LPH As Double = myParentObsWin.GetYAxisMinVisible
                        Dim HPH As Double = myParentObsWin.GetYAxisMaxVisible
                        Dim ObsCountI As Long =
                            myParentObsWin.GetNotHiddenVisiblePointsCount(LLD, HLD, LPH, HPH,
                                                          Me.DGV.Rows(e.RowIndex).Cells(0).Value)
                        DGV.Rows(e.RowIndex).Cells(2).Value = CStr(ObsCountI)
                        TotalNbrVisibleObs += ObsCountI
                        TotalNbrObs_Lbl.Text = "Total Observations: " & Me.TotalNbrVisibleObs 'was unchecked, now has been checked
                        TotalNbrObs_Lbl.Refresh()
                        Me.Refreshing = False
                    Else
                        'was checked, now unchecked
                        Me.Refreshing = True
                        Me.AvoidFormUpdate = True
                        TotalNbrVisibleObs -= CInt(Me.DGV.Rows(e.RowIndex).Cells(2).Value)
                        DGV.Rows(e.RowIndex).Cells(2).Value = "0"
                        TotalNbrObs_Lbl.Text = "Total Observations: " & Me.TotalNbrVisibleObs 'was checked before, now has been unchecked.
                        TotalNbrObs_Lbl.Refresh()
                        Me.Refreshing = False
                    End If
                ' Highlight changes only the plot styling, so no count or total changes.
                Case Is = ColH
                    'Handles only update of Highlight state
                    'No change in display count
                    myParentObsWin.UpdateAAVSOContributorRowInDT(Me.DGV.Rows(e.RowIndex).Cells(0).Value,
                                                Me.DGV.Rows(e.RowIndex).Cells(7).Value, True)
                    Me.AvoidFormUpdate = True
            End Select
            'Redraw corresponding light curve and redraw form
            Me.myParentObsWinForm.RedrawLine()
            Me.myParentObsWinForm.RedrawObsWin(True)
            Me.AvoidFormUpdate = False
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' True if ObsCode exists in DT and is Checked.
    ''' </summary>
    ''' <param name="ObsCode">The observation code name.</param>
    ''' <param name="Highlight">Check the Highlight column vs. Display column</param>
    Public Function ObsCodeIsChecked(ByVal ObsCode As String,
                                     Optional ByVal Highlight As Boolean = False) As Boolean
        ' ColP stays -1 until the grid columns are built. Before that, every code counts as
        ' displayed; the Highlight check still goes to the ObsWindow.
        If Me.ColP <= 0 AndAlso Not Highlight Then
            Return True
        Else
            Try
                Return Me.myParentObsWinForm.ParentObsWin.ObsCodeIsChecked(ObsCode, Highlight)
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    Public Function ObsCodeIsHighlightChecked(ByVal ObsCode As String) As Boolean
        Return Me.myParentObsWinForm.ParentObsWin.ObsCodeIsChecked(ObsCode, True)
    End Function

    ''' <summary>
    ''' True if all represented AAVSO Contributors check-box values are set to True.
    ''' </summary>
    Public Function AllShowCheckBoxesSelected() As Boolean
        'If any unchecked, just return false immediately
        Try
            ' An empty grid returns True. An exception returns the Boolean default, False.
            For i As Short = 0 To Me.DGV.Rows.Count - 1
                If CBValIsFalse(GetCurrentDGVCell(DGV, i, ColP)) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
        End Try
    End Function

    Public Structure ObsCodeCheckBoxValue
        Dim ObsCode As String
        Dim Checked As Boolean
    End Structure

    ''' <summary>
    ''' Get list of Observation Code names and current True/False checkbox values. Uses the DGV 
    ''' once it is initialized, otherwise the DT entries.
    ''' </summary>
    ''' <param name="Highlight">Check the Highlight column vs. Display column</param>
    ''' <returns>Can be set to Nothing if button values cannot be obtained.</returns>
    Public Function GetCheckBoxValues(Optional ByVal Highlight As Boolean = False) _
        As List(Of ObsCodeCheckBoxValue)
        Try
            Dim ValueList As New List(Of ObsCodeCheckBoxValue)
            ' ObsCodeCheckBoxValue is a structure, so Add stores a copy and reusing this variable
            ' does not change earlier entries.
            Dim ObsCheckBoxListI As ObsCodeCheckBoxValue = Nothing

            ' The grid order reflects the user's sort, so once the grid exists it is read instead
            ' of the table.
            If Me.DGVInitialized Then 'Get ObsCode,Checked values from DGV because it is sorted
                For i As Short = 0 To Me.DGV.Rows.Count - 1
                    ObsCheckBoxListI.ObsCode = GetCurrentDGVCell(DGV, i, ColObsCode)
                    If Highlight Then
                        ObsCheckBoxListI.Checked = CBValIsTrue(GetCurrentDGVCell(DGV, i, ColH))
                    Else
                        ObsCheckBoxListI.Checked = CBValIsTrue(GetCurrentDGVCell(DGV, i, ColP))
                    End If
                    ValueList.Add(ObsCheckBoxListI)
                Next
            Else       'for first-time run only
                For Each DTRow As DataRow In Me.SortedAAVSOContributorsDT.Rows
                    ObsCheckBoxListI.ObsCode = DTRow(cObsCodeCol)
                    If Highlight Then
                        ObsCheckBoxListI.Checked = DTRow(cHighlightCol)
                    Else
                        ObsCheckBoxListI.Checked = DTRow(cDisplayCol)
                    End If
                    ValueList.Add(ObsCheckBoxListI)
                Next

            End If
            ' On an exception the function returns Nothing.
            Return ValueList
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Set the ObsCode's Checkbox values in the input ObsCheckBoxList into the DGV once it is 
    ''' initialized, otherwise into the AAVSO contributors DataTable.
    ''' </summary>
    ''' <param name="ObsCheckBoxList">List of ObsCode-keyed Check values to be set.</param>
    ''' <param name="Highlight">Affect the Highlight column vs. Display column</param>
    Public Sub SetCheckBoxValues(ByVal ObsCheckBoxList As List(Of ObsCodeCheckBoxValue), _
                                 Optional ByVal Highlight As Boolean = False)
        Try
            If IsNothing(ObsCheckBoxList) Then Exit Sub
            ' Option Compare Text makes these code matches case-insensitive. Only the first
            ' matching list entry is applied, and codes not in the grid are ignored.
            If Me.DGVInitialized Then 'Put ObsCode,Checked values into DGV because it is sorted
                For i As Short = 0 To Me.DGV.Rows.Count - 1
                    For Each ObsCheckBoxListI As ObsCodeCheckBoxValue In ObsCheckBoxList
                        If GetCurrentDGVCell(DGV, i, ColObsCode) = ObsCheckBoxListI.ObsCode Then
                            If Highlight Then
                                ' Writing a cell here raises CellValueChanged while Refreshing is
                                ' False. The handler then updates the table, counts and plot for
                                ' that row.
                                Me.DGV.Rows(i).Cells(ColH).Value = ObsCheckBoxListI.Checked
                            Else
                                Me.DGV.Rows(i).Cells(ColP).Value = ObsCheckBoxListI.Checked
                            End If
                            Exit For
                        End If
                    Next
                Next
            Else
                'Do this only for the first time run
                For Each DTRow As DataRow In Me.SortedAAVSOContributorsDT.Rows
                    For Each ObsCheckBoxListI As ObsCodeCheckBoxValue In ObsCheckBoxList
                        If DTRow(cObsCodeCol) = ObsCheckBoxListI.ObsCode Then
                            If Highlight Then
                                DTRow.SetField(cHighlightCol, ObsCheckBoxListI.Checked)
                            Else
                                DTRow.SetField(cDisplayCol, ObsCheckBoxListI.Checked)
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Trigger the CellValueChanged event handler when Checkbox columns are altered. 
    ''' Otherwise would have to click the checkbox twice!
    ''' </summary>
    Private Sub AAVSOContributorsDGV_CurrentCellDirtyStateChanged(ByVal sender As Object, 
                                 ByVal e As EventArgs) _
                                 Handles DGV.CurrentCellDirtyStateChanged

        ' Commits a checkbox click at once so CellValueChanged fires on the click itself, not when
        ' the cell loses focus.
        If DGV.IsCurrentCellDirty Then
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    '--------------------
    '  Keeps the form from being automatically shown when first created, by 
    '     having SetVisibleCore overridden while the flag is set.
    '     The flag is cleared in Form_Show.
    '--------------------
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        ' Blocks any showing (for example by MdiParent assignment or an Show call) until Form_Show
        ' clears the flag.
        If OverrideSetVisibleCore Then
            MyBase.SetVisibleCore(False)        ' always KILL initial creation of Visibility
        Else
            MyBase.SetVisibleCore(value)
        End If
    End Sub
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>The cell's value as text; "" for an empty cell.</summary>
    Private Function GetCurrentDGVCell(Grid As DataGridView, Row As Integer, Col As Integer) As String
        Dim Value As Object = Grid.Rows(Row).Cells(Col).Value
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return CStr(Value)
    End Function

    ''' <summary>True when a check-box cell's text is "True".</summary>
    Private Function CBValIsTrue(CellText As String) As Boolean
        Dim Checked As Boolean
        Return Boolean.TryParse(CellText, Checked) AndAlso Checked
    End Function

    Private Function CBValIsFalse(CellText As String) As Boolean
        Return Not CBValIsTrue(CellText)
    End Function
End Class
