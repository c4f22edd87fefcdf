' Computes transit times of a periodic event from a reference epoch T0, a period P and a quadratic
' term dP, and lists in a grid every cycle whose time falls between a chosen start and end date.
' The time of cycle n is T0 + n·P + n²·dP. The pickers, the current object name and the list of
' used ephemerides live in Belreno.PM.TransitCalculatorForm, which the handlers read and write,
' and which is saved when a calculation finishes or the form closes. DoInit must run after
' construction because it restores the pickers, fills the name list, and builds and shows the
' grid. Option Compare Text makes every = and <> between strings in this class case-insensitive.
Option Compare Text

Public Class TransitEphemerisCalculator

    ''' <summary>
    ''' True only while DoInit restores the pickers, so the LostFocus validators below do nothing
    ''' during that time.
    ''' </summary>
    Private mStartDateSet As Boolean = False
    ''' <summary>
    ''' Guards InitTransitTable so the grid handlers and columns are added only once. It is set only
    ''' after the whole setup succeeds.
    ''' </summary>
    Private mTabelLoadedOk As Boolean = False
    ''' <summary>
    ''' Holds the Julian Dates shown in the grid, in row order. AddTransitRow resizes it after each
    ''' row, so its upper bound equals the row count and the last slot is spare.
    ''' </summary>
    Public TransitEpochs(1) As Double
    Public ExportForm As PerWinExportForm
    Public ExportFormVisible As Boolean = False

    ''' <summary>
    ''' The index of the next grid row and of the next TransitEpochs slot. CalcButton_Click resets
    ''' it to 0 before filling.
    ''' </summary>
    Private mTransitCounter As Integer = 0

    ''' <summary>
    ''' Set while LoadUsedStarNames rebinds the combo box. Binding selects an item and raises
    ''' SelectedIndexChanged, and without this flag that handler would overwrite the current object
    ''' name with the first list entry.
    ''' </summary>
    Private mStarNameLoading As Boolean

    ' The MDI parent is set before the window exists: set first inside Load, Mono crashed placing
    ' the rebuilt window; the assignment in Load then changes nothing.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub TransitCalculatorForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            Me.StartPosition = FormStartPosition.Manual
            ' Places the window's top-left corner at the primary screen's width and height.
            Dim loc As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = loc
            Me.MdiParent = My.Forms.Belreno

            ' Loads the persisted settings that DoInit and LoadUsedStarNames read from Belreno.PM.
            Belreno.PM.ReadMemoryFromFile()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TransitCalculatorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Clears the flag and saves the persisted state, then closes an open export form so it
            ' does not outlive this one. Any error here is swallowed and does not block the close.
            Belreno.TransitCalculatorFormVisible = False
            Belreno.PM.SaveMemoryNow()
            If ExportFormVisible Then
                ExportForm.Close()
            End If

            MyBase.Dispose()
            Base.ReleaseMemory()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on a mouse click and raises this MDI child above its
    ''' siblings.
    ''' </summary>
    Private Sub TransitEphemerisCalculator_Activated(sender As Object, e As MouseEventArgs) Handles Me.MouseClick

        Me.BringToFront()

    End Sub

    Public Sub DoInit()

        On Error Resume Next

        ' The picker assignments below raise ValueChanged, which writes the values straight back,
        ' and they may move focus. The flag keeps the LostFocus validators from clearing fields
        ' during this time.
        mStartDateSet = True

        StartDate_DTP.Format = DateTimePickerFormat.Custom
        StartDate_DTP.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        StartTime_DTP.Format = DateTimePickerFormat.Time
        StartTime_DTP.ShowUpDown = True
        EndDate_DTP.Format = DateTimePickerFormat.Custom
        EndDate_DTP.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        EndTime_DTP.Format = DateTimePickerFormat.Time
        EndTime_DTP.ShowUpDown = True
        ' Each value was stored by a ValueChanged handler through DateTime.ToString. An empty
        ' string leaves the picker's default, and On Error Resume Next skips any value that fails
        ' to convert.
        If Belreno.PM.TransitCalculatorForm.StartDate.Length > 0 Then
            StartDate_DTP.Value = Convert.ToDateTime(Belreno.PM.TransitCalculatorForm.StartDate)
        End If
        If Belreno.PM.TransitCalculatorForm.StartTime.Length > 0 Then
            StartTime_DTP.Value = Convert.ToDateTime(Belreno.PM.TransitCalculatorForm.StartTime)
        End If
        If Belreno.PM.TransitCalculatorForm.EndDate.Length > 0 Then
            EndDate_DTP.Value = Convert.ToDateTime(Belreno.PM.TransitCalculatorForm.EndDate)
        End If
        If Belreno.PM.TransitCalculatorForm.EndTime.Length > 0 Then
            EndTime_DTP.Value = Convert.ToDateTime(Belreno.PM.TransitCalculatorForm.EndTime)
        End If

        mStartDateSet = False

        ' The button stays disabled until a calculation has filled the grid.
        Export_Btn.Enabled = False

        LoadUsedStarNames()
        DGV.Select()
        InitTransitTable()

    End Sub

    Private Sub InitTransitTable()

        Try

            If mTabelLoadedOk Then
                Exit Sub
            End If

            ' Commits on dirty state, so CellValueChanged fires as soon as a cell is edited rather
            ' than when focus leaves it.
            AddHandler DGV.CellValueChanged, New DataGridViewCellEventHandler(AddressOf DGV_CellValueChanged)
            AddHandler DGV.CurrentCellDirtyStateChanged, AddressOf DGV_CurrentCellDirtyStateChanged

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
                .RowTemplate.Height = Base.ScaleY(18)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns.Clear()
            End With

            ' Three read-only text columns hold date, time of day and Julian Date, matching cells
            ' 0, 1 and 2 in AddTransitRow.
            Dim newTextBoxCell As New DataGridViewTextBoxCell
            Dim newColumn As New DataGridViewColumn
            newColumn.CellTemplate = newTextBoxCell
            newColumn.HeaderText = My.Resources.str14087
            newColumn.ReadOnly = True
            DGV.Columns.Add(newColumn)

            newTextBoxCell = New DataGridViewTextBoxCell
            newColumn = New DataGridViewColumn
            newColumn.CellTemplate = newTextBoxCell
            newColumn.HeaderText = My.Resources.str14091
            newColumn.ReadOnly = True
            DGV.Columns.Add(newColumn)

            Dim newTextBoxCell3 As New DataGridViewTextBoxCell
            Dim newColumn3 As New DataGridViewColumn
            newColumn3.CellTemplate = newTextBoxCell3
            newColumn3.HeaderText = My.Resources.str14092
            newColumn3.ReadOnly = True
            DGV.Columns.Add(newColumn3)

            ' Shows the form here, so DoInit both prepares the window and makes it visible.
            Me.Show()
            Application.DoEvents()

            mTabelLoadedOk = True

        Catch ex As Exception


        End Try

    End Sub

    Private Sub AddTransitRow(ByVal Epoch As Double)

        Try

            Dim Precision As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim TransitDate As DateTime = Base.JDToDate(Epoch)
            ' Setting RowCount one past the counter appends exactly one empty row to fill.
            DGV.RowCount = mTransitCounter + 1

            DGV.Rows(mTransitCounter).Cells(0).Value = TransitDate.Date.ToShortDateString
            ' Stores a TimeSpan, so the cell shows the time as hh:mm:ss with any fraction of a
            ' second.
            DGV.Rows(mTransitCounter).Cells(1).Value = TransitDate.TimeOfDay
            ' Rounds to the configured number of time digits and then formats to the same digits.
            ' For example, with 4 digits, 2459000.123456 becomes 2459000.1235.
            DGV.Rows(mTransitCounter).Cells(2).Value = Base.FormatDecimals(Math.Round(Epoch, Precision), Precision)

            ' Moving the current cell scrolls the grid to the newest row while it fills.
            DGV.CurrentCell = DGV.Rows(mTransitCounter).Cells(0)

            TransitEpochs(mTransitCounter) = Epoch

            mTransitCounter += 1
            ReDim Preserve TransitEpochs(mTransitCounter)

        Catch ex As Exception

            Base.LogException(ex, False)

        End Try

    End Sub

    Private Sub CalcButton_Click(sender As Object, e As EventArgs) Handles Calc_Btn.Click

        Try

            ' The name, T0 and P are required, and an empty one makes the button do nothing. A
            ' blank quadratic term counts as 0.
            If StarName_TB.Text.Length = 0 Then
                Exit Sub
            End If

            If Epoch_TB.Text.Length = 0 Then
                Exit Sub
            End If

            If E_TB.Text.Length = 0 Then
                Exit Sub
            End If

            If E2_TB.Text.Length = 0 Then
                E2_TB.Text = "0"
            End If

            ' Combines the date part of the date picker with the time part of the time picker,
            ' because each picker is shown and saved separately.
            Dim tS As DateTime = StartDate_DTP.Value.Date + StartTime_DTP.Value.TimeOfDay
            Dim JDStart As Double = Base.DateToJD(tS.Year, tS.Month, tS.Day, tS.Hour, tS.Minute, tS.Second)
            Dim tE As DateTime = EndDate_DTP.Value.Date + EndTime_DTP.Value.TimeOfDay
            Dim JDEnd As Double = Base.DateToJD(tE.Year, tE.Month, tE.Day, tE.Hour, tE.Minute, tE.Second)

            ' The epoch text converts to Double implicitly, using the current culture. P and dP go
            ' through Decimal.Parse so exponent notation is accepted. Unparsable text throws, and
            ' the catch resets the cursor and logs the error.
            Dim Epoch As Double = Epoch_TB.Text
            Dim PerEpoch As Double = Decimal.Parse(E_TB.Text.Trim(), Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowExponent)
            Dim SecPerEpoch As Double = Decimal.Parse(E2_TB.Text, Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowExponent)

            If JDStart > JDEnd Then
                MsgBox(My.Resources.str36320, MsgBoxStyle.Critical, My.Resources.str36321)
                Exit Sub
            End If
            ' A positive period is needed for the search loops below to end. With P = 0 and dP = 0
            ' the value of JD would never change.
            If PerEpoch <= 0 Then
                MsgBox(My.Resources.str36318, MsgBoxStyle.Critical, My.Resources.str36319)
                Exit Sub
            End If

            Base.set_wait_cursor(True)

            DGV.Rows.Clear()

            ' Resets the counter with the rows, so AddTransitRow refills from row 0 and from slot
            ' 0 of TransitEpochs.
            DGV.RowCount = 0
            mTransitCounter = 0

            Dim cycletmp As Long = 0
            Dim JD As Double = Epoch

            ' loworder becomes the first cycle at or after the start. For example, with T0 = 100,
            ' P = 10, dP = 0 and start = 75, stepping back gives 90, 80, 70, then stepping forward
            ' gives 80 at n = -2.
            If Epoch > JDStart Then
                Do Until JD <= JDStart
                    cycletmp -= 1
                    JD = Epoch - Math.Abs(cycletmp) * PerEpoch - cycletmp * cycletmp * SecPerEpoch
                Loop
            End If
            Do Until JD >= JDStart
                cycletmp += 1
                JD = Epoch + cycletmp * PerEpoch + cycletmp * cycletmp * SecPerEpoch
            Loop
            Dim loworder As Integer = cycletmp

            ' The search for highorder starts one cycle before loworder, so a range without a
            ' transit gives highorder = loworder and no row; JD goes back to T₀.
            JD = Epoch : cycletmp = loworder - 1

            If Epoch > JDEnd Then
                Do Until JD <= JDEnd
                    cycletmp -= 1
                    JD = Epoch - Math.Abs(cycletmp) * PerEpoch - cycletmp * cycletmp * SecPerEpoch
                Loop
            End If
            ' highorder becomes the first cycle at or after the end, and that cycle is left out of
            ' the table. Continuing the example with end = 112, the search runs from n = -3 up to
            ' n = 2, which gives 120. Rows are written for n from -2 to 1: 80, 90, 100 and 110.
            Do Until JD >= JDEnd
                cycletmp += 1
                JD = Epoch + cycletmp * PerEpoch + cycletmp * cycletmp * SecPerEpoch
            Loop
            Dim highorder As Integer = cycletmp

            ' Sums the distances of both ends from T0 in cycles, not the number of rows. Far from
            ' T0 the prompt can appear even for a short range. For example, low = 995 and high =
            ' 1006 give 2001.
            Dim principle As Long = Math.Abs(loworder) + Math.Abs(highorder)

            If principle > 1000 Then
                Dim ret = MsgBox(My.Resources.str33660, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.str33661)
                If ret = MsgBoxResult.No Then
                    Base.set_wait_cursor(False)
                    Exit Sub
                End If
            End If

            For add As Integer = loworder To highorder - 1

                If add < 0 Then
                    ' Negative cycles use the same formula as the backward search above. This
                    ' formula subtracts n²·dP, while the forward formula adds it.
                    JD = Epoch - Math.Abs(add) * PerEpoch - add * add * SecPerEpoch
                Else
                    JD = Epoch + add * PerEpoch + add * add * SecPerEpoch
                End If

                AddTransitRow(JD)

            Next

            Export_Btn.Enabled = True

            ' Remembers this ephemeris under the star name, then persists it at once.
            AddTransitCalculatorEpoch(StarName_TB.Text, Epoch_TB.Text, E_TB.Text, E2_TB.Text)

            Belreno.PM.SaveMemoryNow()

            Base.set_wait_cursor(False)

        Catch ex As Exception

            Base.set_wait_cursor(False)
            Base.LogException(ex, False)

        End Try

    End Sub

    Private Sub ExportButton_Click(sender As Object, e As EventArgs) Handles Export_Btn.Click

        Try

            If ExportFormVisible Then
                ExportForm.BringToFront()
                Exit Sub
            End If

            ExportForm = New PerWinExportForm
            ' Set before the window exists (see New): set in the export form's Load, Mono left it unshown.
            ExportForm.MdiParent = My.Forms.Belreno
            ExportForm.LoadData(Me)
            ExportForm.Show()
            Base.SetWindowPlacement(Me, ExportForm, Base.eWindowPlacementMethod.cBottomLeftPlacement)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click

        Me.Close()

    End Sub

    Private Sub EraseUsedStarNames_Btn_Click(sender As Object, e As EventArgs) Handles EraseUsedStarNames_Btn.Click

        Dim ret = MsgBox(My.Resources.str40850, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.str40851)

        If ret = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The combo box is unbound first and then given a new, now empty, list, because it holds
        ' its own list of names and not UsedObjects itself.
        UsedStarNames_CB.DataSource = Nothing
        UsedStarNames_CB.DataBindings.Clear()

        Belreno.PM.TransitCalculatorForm.UsedObjects.Clear()

        UsedStarNames_CB.DataSource = GetUsedStarNames()

    End Sub

    Private Sub AddTransitCalculatorEpoch(ByVal StarName As String, ByVal T0 As Double, ByVal P As Double, ByVal dPdn As Double)

        Try

            Dim item As New PersistentMemory.EphemObject
            item.Name = StarName
            item.Epoch = T0
            item.E = P
            item.E2 = dPdn

            ' Entries are kept unique by name: an old entry is removed and the new values are
            ' appended, and LoadUsedStarNames re-sorts the list. Setting ObjectName makes that
            ' reload reselect this star.
            Dim index As Integer = Belreno.PM.TransitCalculatorForm.UsedObjects.FindIndex(Function(x) StarName.Equals(x.Name))
            If index <> -1 Then
                Belreno.PM.TransitCalculatorForm.UsedObjects.RemoveAt(index)
            End If

            Belreno.PM.TransitCalculatorForm.UsedObjects.Add(item)
            Belreno.PM.TransitCalculatorForm.ObjectName = StarName

            LoadUsedStarNames()

        Catch ex As Exception

        End Try

    End Sub

    Public Function GetUsedStarNames() As List(Of String)

        ' Builds a new list each time, in UsedObjects order, for use as the combo box data source.
        Dim Items As New List(Of String)()

        For Each item As PersistentMemory.EphemObject In Belreno.PM.TransitCalculatorForm.UsedObjects

            Items.Add(item.Name)

        Next

        Return Items

    End Function

    Private Sub UsedStarNames_CB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UsedStarNames_CB.SelectedIndexChanged

        Try

            If mStarNameLoading = True Then
                Exit Sub
            End If

            ' Copies the chosen name into the name field. The fields are then filled from the
            ' first entry with that name, and the name match ignores case.
            Belreno.PM.TransitCalculatorForm.ObjectName = UsedStarNames_CB.SelectedValue
            StarName_TB.Text = Belreno.PM.TransitCalculatorForm.ObjectName

            For Each item As PersistentMemory.EphemObject In Belreno.PM.TransitCalculatorForm.UsedObjects
                If item.Name = StarName_TB.Text Then
                    Epoch_TB.Text = item.Epoch
                    E_TB.Text = item.E
                    E2_TB.Text = item.E2

                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadUsedStarNames()

        ' Any failing step is skipped, so mStarNameLoading is still reset at the end.
        On Error Resume Next

        mStarNameLoading = True

        StarName_TB.Text = Belreno.PM.TransitCalculatorForm.ObjectName

        ' Removes duplicates by the entries' default equality, then sorts by their own default
        ' comparison, before the names are rebound.
        Belreno.PM.TransitCalculatorForm.UsedObjects = Belreno.PM.TransitCalculatorForm.UsedObjects.Distinct.ToList
        Belreno.PM.TransitCalculatorForm.UsedObjects.Sort()

        UsedStarNames_CB.DataSource = GetUsedStarNames()

        ' Restores T0, P and dP for the current object name, so reopening the form shows the last
        ' ephemeris used.
        For Each item As PersistentMemory.EphemObject In Belreno.PM.TransitCalculatorForm.UsedObjects
            If item.Name = StarName_TB.Text Then
                Epoch_TB.Text = item.Epoch
                E_TB.Text = item.E
                E2_TB.Text = item.E2

                Exit For
            End If
        Next

        mStarNameLoading = False

    End Sub

    Private Sub Epoch_TB_LostFocus(sender As Object, e As EventArgs) Handles Epoch_TB.LostFocus

        If mStartDateSet Then
            Exit Sub
        End If

        ' Clears any epoch that is not numeric or that Base.IsValidJD rejects. The calculation
        ' then exits on the empty field.
        If Not IsNumeric(Epoch_TB.Text) Then
            Epoch_TB.Text = ""
        ElseIf Not Base.IsValidJD(Epoch_TB.Text) Then
            Epoch_TB.Text = ""
        End If

    End Sub

    Private Sub Epoch_TB_MouseDown(sender As Object, e As MouseEventArgs) Handles Epoch_TB.MouseDown

        Me.BringToFront()

    End Sub

    Private Sub PeriodeTB_MouseDown(sender As Object, e As MouseEventArgs) Handles E_TB.MouseDown

        Me.BringToFront()

    End Sub

    Private Sub PeriodeTB_LostFocus(sender As Object, e As EventArgs) Handles E_TB.LostFocus

        If mStartDateSet Then
            Exit Sub
        End If

        ' A non-numeric period is cleared, so the calculation refuses to run. A non-numeric
        ' quadratic term is reset to "0" instead, since that term is optional.
        If Not IsNumeric(E_TB.Text) Then
            E_TB.Text = ""
        End If

    End Sub

    Private Sub ObjectNameTB_LostFocus(sender As Object, e As EventArgs) Handles StarName_TB.LostFocus

    End Sub

    Private Sub ObjectNameTB_MouseDown(sender As Object, e As MouseEventArgs) Handles StarName_TB.MouseDown

        Me.BringToFront()

    End Sub

    Private Sub TimeSecSquaredTB_MouseDown(sender As Object, e As MouseEventArgs) Handles E2_TB.MouseDown

        Me.BringToFront()

    End Sub

    Private Sub TimeSecSquaredTB_LostFocus(sender As Object, e As EventArgs) Handles E2_TB.LostFocus

        If mStartDateSet Then
            Exit Sub
        End If

        If Not IsNumeric(E2_TB.Text) Then
            E2_TB.Text = "0"
        End If

    End Sub

    Private Sub StartDate_DTP_ValueChanged(sender As Object, e As EventArgs) Handles StartDate_DTP.ValueChanged

        ' Each picker saves its value as text through DateTime.ToString in the current culture.
        ' DoInit reads it back with Convert.ToDateTime.
        Belreno.PM.TransitCalculatorForm.StartDate = StartDate_DTP.Value.ToString

    End Sub

    Private Sub StartTime_DTP_ValueChanged(sender As Object, e As EventArgs) Handles StartTime_DTP.ValueChanged

        Belreno.PM.TransitCalculatorForm.StartTime = StartTime_DTP.Value.ToString

    End Sub

    Private Sub EndDate_DTP_ValueChanged(sender As Object, e As EventArgs) Handles EndDate_DTP.ValueChanged

        Belreno.PM.TransitCalculatorForm.EndDate = EndDate_DTP.Value.ToString

    End Sub

    Private Sub EndTime_DTP_ValueChanged(sender As Object, e As EventArgs) Handles EndTime_DTP.ValueChanged

        Belreno.PM.TransitCalculatorForm.EndTime = EndTime_DTP.Value.ToString

    End Sub

    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DGV_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs)

        ' Commits the pending edit at once, so the value is pushed to the cell without waiting for
        ' the cell to lose focus.
        If DGV.IsCurrentCellDirty Then
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

End Class
