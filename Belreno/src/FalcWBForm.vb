''' <summary>
''' Hosts a workbench that runs a FALC period search through a shared Period_FALC instance and lists
''' the results in the DGV grid. initControls loads the settings under Belreno.PM.FALCWB into the
''' text boxes, and the LostFocus handlers clamp edits and write them back. The sign of Order and
''' Increment is kept per search type: both positive for regular, a negative Increment for harmonic,
''' and a negative Order for automatic. Find_Btn runs one of three search routines, and each one
''' calls PeriodLomb and then adds grid rows through WriteToTextualView. showFalcWBForm must run
''' first because it stores the parent window that the searches and FormClosing use. iSettingValues
''' mutes the handlers while controls are set in code, and breakLoop stops a grid fill once closing
''' starts.
''' </summary>
Public Class FalcWBForm

    ' Private field storing the parent window
    Private iParentObsWinForm As ObsWindowForm

    ' Bandaid field to inhibit stating unwanted events
    Private iSettingValues As Boolean

    ' Bandaid field to initialize columns only once
    Private iInitColumns As Boolean


    ''' <summary>
    ''' Created once in the constructor and reused by every search; after each PeriodLomb call its
    ''' ParentPerWin arrays are read with indices starting at 1.
    ''' </summary>
    Private iPeriodFalc As Period_FALC

    ''' <summary>
    ''' Set in FormClosing and checked on each pass of the CreateFALCTextualView loop, whose
    ''' DoEvents calls can let the close run while rows are still being written.
    ''' </summary>
    Private breakLoop As Boolean = False

    ''' <summary>
    ''' Index of the next grid row to write. It is reset to 0 wherever the grid is cleared, so new
    ''' rows start at the top again.
    ''' </summary>
    Private iTextualViewRowIndex As Integer = 0


    ''' <summary>
    ''' Form constructor
    ''' </summary>
    Public Sub New()

        ' Lets initDataGridViewTextual build the columns on its first call only.
        iInitColumns = False

        iPeriodFalc = New Period_FALC()

        ' This call is required by the designer.
        InitializeComponent()
        ' Given before the window exists: set first in Load, Mono left the workbench unshown.
        MdiParent = My.Forms.Belreno

    End Sub


#Region "Form Level Events"


    ''' <summary>
    ''' The location equals the primary screen's width and height, so the form's top-left corner is
    ''' placed at that offset, measured inside the parent's client area once MdiParent is set. Any
    ''' error here is swallowed.
    ''' </summary>
    Private Sub FalcWBForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.StartPosition = FormStartPosition.Manual
            Dim newLocation = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = newLocation
            Me.MdiParent = Belreno

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' The order matters: clear the parent's flag, save settings, raise breakLoop so a running fill
    ''' loop exits, restore the cursor, then dispose. If showFalcWBForm was never called, the first
    ''' line throws and the catch skips every later step, including the save.
    ''' </summary>
    Private Sub FalcWBForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try


            ' Update Parent visibility
            iParentObsWinForm.FalcWBFormVisible = False

            Belreno.PM.SaveMemoryNow()
            breakLoop = True

            Base.set_wait_cursor(False)

            Me.Dispose()

            Base.ReleaseMemory()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Brings this MDI child above its siblings; the text box MouseDown handlers below do the same.
    ''' </summary>
    Private Sub FalcWBForm_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        Me.BringToFront()

    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Show the form
    ''' </summary>
    ''' <param name="mParentObsWinForm"></param>
    Public Sub showFalcWBForm(ByVal mParentObsWinForm As ObsWindowForm)

        ' The parent is stored before anything else because the searches pass it to
        ' SetParentObsWinForm and FormClosing resets its flag. Exceptions are swallowed, so a
        ' failure leaves the form partly set up.
        Try

            ' Store parent window reference
            iParentObsWinForm = mParentObsWinForm

            'Set the window title
            Me.Text = "FalcWorkbench: " + mParentObsWinForm.Text

            ' Set the visibilty of the FalcPer form, wich stores chi-square evaluations
            iParentObsWinForm.FalcWBFormVisible = True

            ' Hidden until CreateFALCTextualView shows it with the result window's title; the
            ' harmonic search keeps it hidden.
            TextualView_Lbl.Visible = False

            ' Initialize controls to correct values
            initControls()

            ' Initialize datagrid columns
            initDataGridViewTextual()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Private Methods"

    Private Sub initControls()
        Try

            ' Set up flag
            iSettingValues = True

            ' A numeric setting compared with Nothing tests for zero, so a stored 0 is replaced by
            ' its default: Order 2, MinPeriod 1, Increment 0.001, Steps 300, MagError 0.0001.
            If Belreno.PM.FALCWB.Order = Nothing Then
                Belreno.PM.FALCWB.Order = 2
            End If
            ' Set up default FALC period range
            Order_TB.Text = Belreno.PM.FALCWB.Order

            ' Set up default FALCPer range
            If Belreno.PM.FALCWB.MinPeriod = Nothing Then
                Belreno.PM.FALCWB.MinPeriod = 1
            End If
            MinPeriod_TB.Text = Belreno.PM.FALCWB.MinPeriod

            If Belreno.PM.FALCWB.Increment = Nothing Then
                Belreno.PM.FALCWB.Increment = 0.001
            End If
            Increment_TB.Text = Belreno.PM.FALCWB.Increment

            If Belreno.PM.FALCWB.Steps = Nothing Then
                Belreno.PM.FALCWB.Steps = 300
            End If
            Steps_TB.Text = Belreno.PM.FALCWB.Steps

            If Belreno.PM.FALCWB.DefaultMagError = Nothing Then
                Belreno.PM.FALCWB.DefaultMagError = 0.0001
            End If

            MagError_TB.Text = Belreno.PM.FALCWB.DefaultMagError
            ' The text boxes are filled before this step, so they show the values as stored before
            ' the sign is fixed here. Checking a radio button while iSettingValues is True makes
            ' its CheckedChanged handler return at once.
            Select Case Belreno.PM.FALCWB.FALCType

                ' Into the regular grid
                Case PersistentMemory.eFALCType.cRegular
                    Regular_RB.Checked = True
                    Belreno.PM.FALCWB.Order = Math.Abs(Belreno.PM.FALCWB.Order)
                    Belreno.PM.FALCWB.Increment = Math.Abs(Belreno.PM.FALCWB.Increment)

                ' Do a harmonic order analysis
                Case PersistentMemory.eFALCType.cHarmonic
                    Harmonic_RB.Checked = True
                    Belreno.PM.FALCWB.Order = Math.Abs(Belreno.PM.FALCWB.Order)
                    Belreno.PM.FALCWB.Increment = -Math.Abs(Belreno.PM.FALCWB.Increment)

                ' Iterative estimation of FALC order
                Case PersistentMemory.eFALCType.cAutomatic
                    Automatic_RB.Checked = True
                    Belreno.PM.FALCWB.Order = -Math.Abs(Belreno.PM.FALCWB.Order)
                    Belreno.PM.FALCWB.Increment = Math.Abs(Belreno.PM.FALCWB.Increment)

            End Select

            ' Restore flag
            iSettingValues = False

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Close_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Close_Btn.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Dispatches on the stored type, which the radio buttons set. If the type matches none of the
    ''' three cases, nothing runs.
    ''' </summary>
    Private Sub Find_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Find_Btn.Click

        Select Case Belreno.PM.FALCWB.FALCType
            Case PersistentMemory.eFALCType.cRegular
                FindOptimalFALCPeriod()
            Case PersistentMemory.eFALCType.cHarmonic
                FindOptimalFALCPeriodForAllHarmonics()
            Case PersistentMemory.eFALCType.cAutomatic
                FindOptimalAutomaticFALCPeriod()
        End Select

    End Sub

    ''' <summary>
    ''' Runs a single Lomb pass over an evenly stepped range at a fixed order, then lists every step
    ''' in the grid.
    ''' </summary>
    Private Sub FindOptimalFALCPeriod()
        Try


            ' Display and invoke search
            Base.set_wait_cursor(True)

            ' Perform the FALC analysis
            iPeriodFalc.SetParentObsWinForm(iParentObsWinForm)

            ' Example: MinPeriod 1, Increment 0.001, Steps 300 give mEnd = 1 + 300 * 0.001 = 1.3.
            ' Abs is applied because the sign of Increment and Order only encodes the search type.
            Dim mStart = Belreno.PM.FALCWB.MinPeriod
            Dim mEnd = Belreno.PM.FALCWB.MinPeriod + Belreno.PM.FALCWB.Steps * Math.Abs(Belreno.PM.FALCWB.Increment)


            ' Both bounds are divided by 24 before the call. WriteToTextualView and
            ' GetMinValuesOfTheta turn frequencies back with 1 / f * 24, so settings and grid
            ' periods share one unit.
            iPeriodFalc.PeriodLomb(Base.PMethod.cFALCAnalysis, mStart / 24.0#, mEnd / 24.0#, Belreno.PM.FALCWB.Steps, "Searching order", "Evaluating frequency", Math.Abs(Belreno.PM.FALCWB.Order), 0, 0, Belreno.PM.FALCWB.DefaultMagError, 0.05)

            ' The range is stored back in the undivided units used by the settings.
            iPeriodFalc.ParentPerWin.RangeStart = mStart
            iPeriodFalc.ParentPerWin.RangeEnd = mEnd
            iPeriodFalc.ParentPerWin.RangeSteps = Belreno.PM.FALCWB.Steps

            ' Create textual view
            CreateFALCTextualView()

            Base.set_wait_cursor(False)

        Catch ex As Exception
            ' Revert pointer and flag
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Evaluates the single period MinPeriod at each of Steps consecutive orders and writes one
    ''' grid row per order. For example, Order 2 and Steps 300 run orders 2 through 301.
    ''' </summary>
    Private Sub FindOptimalFALCPeriodForAllHarmonics()

        Dim mStartPer As Double
        Dim mEndPer As Double
        Dim mLowOrderLimit As Integer
        Dim mHighOrderLimit As Integer
        Dim MinTheta As Double
        Dim MinU1 As Double
        Dim MinU2 As Double

        Try


            ' Show Form
            Me.Show()

            ' Set mouse pointer
            Base.set_wait_cursor(True)

            ' Initialize the DataGridView
            DGV.Rows.Clear()
            DGV.RowCount = 0
            iTextualViewRowIndex = 0

            TextualView_Lbl.Visible = False


            ' Perform the FALC analysis
            iPeriodFalc.SetParentObsWinForm(iParentObsWinForm)
            mStartPer = Belreno.PM.FALCWB.MinPeriod
            ' The end lies one |Increment| past the start, and PeriodLomb is asked for only 1
            ' step.
            mEndPer = mStartPer + Math.Abs(Belreno.PM.FALCWB.Increment)


            ' Raised only around the order loop and lowered on both the success and the error
            ' path.
            iPeriodFalc.FalcWorkbenchHarmonic = True
            mLowOrderLimit = Math.Abs(Belreno.PM.FALCWB.Order)
            mHighOrderLimit = Math.Abs(Belreno.PM.FALCWB.Order) + Belreno.PM.FALCWB.Steps - 1

            For i = mLowOrderLimit To mHighOrderLimit
                iPeriodFalc.PeriodLomb(Base.PMethod.cFALCAnalysis, mStartPer / 24.0#, mEndPer / 24.0#, 1, "Searching order", "Evaluating frequency", i, 0, 0, Belreno.PM.FALCWB.DefaultMagError, 0.05)

                ' MinTheta, MinU1 and MinU2 are not reset between orders, so if no frequency
                ' matches, the row repeats the previous order's values.
                GetMinValuesOfTheta(MinTheta, MinU1, MinU2)
                ' The frequency passed is 1 / (MinPeriod / 24), so the Period column shows
                ' MinPeriod again on every row.
                WriteToTextualView(i, (1.0# / (Belreno.PM.FALCWB.MinPeriod / 24)), MinTheta, MinU1, MinU2)
            Next

            iPeriodFalc.FalcWorkbenchHarmonic = False

            ' Revert pointer and flag
            Base.set_wait_cursor(False)

        Catch ex As Exception
            ' Revert pointer and flag
            iPeriodFalc.FalcWorkbenchHarmonic = False
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Scans all frequencies, turns each into a period with 1 / f * 24, and takes the Theta, U1 and
    ''' U2 of the first one that equals MinPeriod. Both sides are rounded to 6 decimals to absorb
    ''' floating-point error: MinPeriod 1 becomes frequency 24, which maps back to 1. The ByRef
    ''' outputs stay unchanged if nothing matches.
    ''' </summary>
    Private Sub GetMinValuesOfTheta(ByRef MinTheta As Double, ByRef MinU1 As Double, ByRef MinU2 As Double)
        Try

            For i = 1 To iPeriodFalc.ParentPerWin.Frequencies.Count
                If Math.Round(1 / iPeriodFalc.ParentPerWin.Frequencies(i) * 24.0#, 6) = Math.Round(Belreno.PM.FALCWB.MinPeriod, 6) Then
                    MinTheta = iPeriodFalc.ParentPerWin.Thetas(i)
                    MinU1 = iPeriodFalc.ParentPerWin.FALC_U1(i)
                    MinU2 = iPeriodFalc.ParentPerWin.FALC_U2(i)
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The range end comes from FindMaxPeriod, using the start, the signed Increment and Steps,
    ''' instead of the fixed stepping of the regular search.
    ''' </summary>
    Private Sub FindOptimalAutomaticFALCPeriod()
        Try


            ' Set pointer
            Base.set_wait_cursor(True)

            ' Perform the FALC analysis
            iPeriodFalc.SetParentObsWinForm(iParentObsWinForm)
            ' Raised only for this search and lowered on both the success and the error path.
            iPeriodFalc.FalcWorkbenchAutomatic = True


            Dim mStart = Belreno.PM.FALCWB.MinPeriod

            Dim mEnd As Double

            mEnd = iPeriodFalc.FindMaxPeriod(mStart, Belreno.PM.FALCWB.Increment, Belreno.PM.FALCWB.Steps)

            iPeriodFalc.PeriodLomb(Base.PMethod.cFALCAnalysis, mStart / 24.0#, mEnd / 24.0#, Belreno.PM.FALCWB.Steps, "Searching order", "Evaluating frequency", Math.Abs(Belreno.PM.FALCWB.Order), 0, 0, Belreno.PM.FALCWB.DefaultMagError, 0.05)

            iPeriodFalc.ParentPerWin.RangeStart = mStart
            iPeriodFalc.ParentPerWin.RangeEnd = mEnd
            iPeriodFalc.ParentPerWin.RangeSteps = Belreno.PM.FALCWB.Steps

            ' When PeriodLomb reports ThetaError, the grid is emptied rather than filled with that
            ' run's arrays.
            If Not iPeriodFalc.ThetaError Then
                ' Create textual view
                CreateFALCTextualView()
            Else
                ' Initialize the DataGridView
                DGV.Rows.Clear()
                DGV.RowCount = 0
                iTextualViewRowIndex = 0
            End If

            iPeriodFalc.FalcWorkbenchAutomatic = False

            Base.set_wait_cursor(False)

        Catch ex As Exception
            ' Revert pointer and flag
            iPeriodFalc.FalcWorkbenchAutomatic = False
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try
    End Sub

#Region "TextualView_Tab"
    ''' <summary>
    ''' Set up the columns of the textual view table
    ''' </summary>
    Private Sub initDataGridViewTextual()

        Try

            ' Without this guard, repeat calls from showFalcWBForm would attach the grid handlers
            ' twice and rebuild the columns. The flag is set only at the end, so a failure before
            ' that lets a later call try again.
            If iInitColumns Then Exit Sub

            ' Assign a "value changed" event to the datagrid
            AddHandler DGV.CellValueChanged, AddressOf DataGridView1_CellValueChanged

            ' Commits each edit as soon as the cell turns dirty, so CellValueChanged fires during
            ' editing rather than when the cell is left.
            AddHandler DGV.CurrentCellDirtyStateChanged, AddressOf HandleCurrentCellDirtyStateChanged

            ' Set some DataGridView properties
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
                .RowTemplate.Height = Base.scaleY(18)
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' Clear out existing columns
                .Columns.Clear()
            End With

            ' WriteToTextualView fills Cells(0) to Cells(4) by position, so the columns must stay
            ' in this order: N, Period, Theta-min, U1, U2.
            Dim iTextCell As DataGridViewTextBoxCell

            ' Create columns
            Dim aColumn As DataGridViewColumn
            ' Column one

            iTextCell = New DataGridViewTextBoxCell
            aColumn = New DataGridViewColumn
            With aColumn
                .CellTemplate = iTextCell
                .HeaderText = "N"
                .ReadOnly = True
                .Width = Base.scaleX(25)
                .MinimumWidth = Base.scaleX(25)
            End With
            DGV.Columns.Add(aColumn)

            ' Column two
            iTextCell = New DataGridViewTextBoxCell
            aColumn = New DataGridViewColumn
            With aColumn
                .CellTemplate = iTextCell
                .HeaderText = "Period"
                .ReadOnly = True
                .Width = Base.scaleX(60)
                .MinimumWidth = Base.scaleX(50)
            End With
            DGV.Columns.Add(aColumn)

            ' Column three
            iTextCell = New DataGridViewTextBoxCell()
            aColumn = New DataGridViewColumn
            With aColumn
                .CellTemplate = iTextCell
                .HeaderText = "Theta-min"
                .ReadOnly = True
                .Width = Base.scaleX(60)
                .MinimumWidth = Base.scaleX(40)
            End With
            DGV.Columns.Add(aColumn)

            ' Column four
            iTextCell = New DataGridViewTextBoxCell
            aColumn = New DataGridViewColumn
            With aColumn
                .CellTemplate = iTextCell
                .HeaderText = "U1"
                .ReadOnly = True
                .Width = Base.scaleX(70)
                .MinimumWidth = Base.scaleX(40)
            End With
            DGV.Columns.Add(aColumn)

            ' Column five
            iTextCell = New DataGridViewTextBoxCell
            aColumn = New DataGridViewColumn
            With aColumn
                .CellTemplate = iTextCell
                .HeaderText = "U2"
                .ReadOnly = True
                .Width = Base.scaleX(70)
                .MinimumWidth = Base.scaleX(40)
            End With
            DGV.Columns.Add(aColumn)


            ' Shows the empty grid with its headers at once, before any search runs.
            Me.Show()
            Application.DoEvents()

            iInitColumns = True

        Catch ex As Exception


        End Try
    End Sub


    ''' <summary>
    ''' Once the FALC search has been performed, create a textual table with all info
    ''' </summary>
    Private Sub CreateFALCTextualView()

        ' The starting minimum is larger than any expected Theta, so the first step normally
        ' replaces it. If none does, the index stays -1 and the row lookup after the loop throws,
        ' which the catch logs.
        Dim mBestFalcIndex As Long = -1
        Dim mMinTheta As Double = 9.99E+101
        ' Counts rows so that DoEvents runs about every tenth of the frequency count.
        Dim PerCount As Integer = 0

        Try

            Me.Show()
            Base.set_wait_cursor(True)

            ' Initialize the DataGridView
            DGV.Rows.Clear()
            DGV.RowCount = 0
            iTextualViewRowIndex = 0

            TextualView_Lbl.Visible = True

            TextualView_Lbl.Text = "Textual view of  " + iPeriodFalc.ParentPerWinForm.Text

            Dim cell As DataGridViewCell

            ' Reads array entries 1 to Steps, so PeriodLomb must have filled at least Steps
            ' entries. Column N gets the stored Order with its sign, which is negative in
            ' automatic mode.
            For i = 1 To Belreno.PM.FALCWB.Steps
                WriteToTextualView(Belreno.PM.FALCWB.Order, iPeriodFalc.ParentPerWin.Frequencies(i), iPeriodFalc.ParentPerWin.Thetas(i), iPeriodFalc.ParentPerWin.FALC_U1(i), iPeriodFalc.ParentPerWin.FALC_U2(i))

                If iPeriodFalc.ParentPerWin.Thetas(i) < mMinTheta Then
                    mMinTheta = iPeriodFalc.ParentPerWin.Thetas(i)
                    mBestFalcIndex = i
                End If
                ' Example: with 300 frequencies the target is 30, so DoEvents runs on rows 31, 61,
                ' 91 and so on. With fewer than 5 frequencies the target rounds to 0 and DoEvents
                ' runs only on the first row.
                If PerCount = CInt(iPeriodFalc.ParentPerWin.Frequencies.Count / 10) Then
                    Application.DoEvents()
                    PerCount = 0
                End If
                PerCount += 1

                ' Leaves at once when the form is closing, which also skips selecting the best
                ' row.
                If breakLoop Then
                    Base.set_wait_cursor(False)
                    Exit Sub
                End If

            Next

            ' mBestFalcIndex is a 1-based array index and grid rows start at 0, hence the -1.
            cell = DGV.Rows(mBestFalcIndex - 1).Cells(0)
            DGV.CurrentCell = cell

            Base.set_wait_cursor(False)

        Catch ex As Exception
            ' Revert pointer and flag
            Base.set_wait_cursor(False)
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' SubRoutine to establish the columns of the FALC textual view table, after linear search or iterated fit
    ''' </summary>
    Private Sub WriteColumnNames()
    End Sub

    ''' <summary>
    ''' Add a row to the textual view datagrid with all the statistics
    ''' </summary>
    ''' <param name="mCount"></param>
    ''' <param name="mFrequency"></param>
    ''' <param name="mTheta"></param>
    ''' <param name="U1"></param>
    ''' <param name="U2"></param>
    Private Sub WriteToTextualView(ByVal mCount As Integer, ByVal mFrequency As Double, ByVal mTheta As Double, ByVal U1 As Double, ByVal U2 As Double)

        Try


            ' Grows the grid by one row for each call, so every caller clears the grid and resets
            ' the index before its first row.
            DGV.RowCount = iTextualViewRowIndex + 1

            'Add the info row
            Dim timeDigits As Integer = Belreno.PM.MainLevel.TimeSignificantDigits
            Dim ThetaDigits As Integer = Belreno.PM.MainLevel.ThetaSignificantDigits

            DGV.Rows(iTextualViewRowIndex).Cells(0).Value = mCount
            ' Turns the frequency back into a period (1 / f * 24) and rounds it to the time digits
            ' set in the main settings. For example, f = 24 gives 1.
            DGV.Rows(iTextualViewRowIndex).Cells(1).Value = Base.FormatDecimals(Math.Round(((1.0# / mFrequency) * 24#), timeDigits), timeDigits)
            DGV.Rows(iTextualViewRowIndex).Cells(2).Value = Base.FormatDecimals(Math.Round(mTheta, ThetaDigits), ThetaDigits)
            DGV.Rows(iTextualViewRowIndex).Cells(3).Value = Base.FormatDecimals(Math.Round(U1, 7), 7)
            DGV.Rows(iTextualViewRowIndex).Cells(4).Value = Base.FormatDecimals(Math.Round(U2, 7), 7)

            ' Moving the current cell to the newest row keeps it in view while the grid fills.
            DGV.CurrentCell = DGV.Rows(iTextualViewRowIndex).Cells(0)

            iTextualViewRowIndex += 1
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Handler for value changes (not used)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Attached in initDataGridViewTextual; commits the edit while the cell is still current.
    ''' </summary>
    Private Sub HandleCurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)

        If DGV.IsCurrentCellDirty Then
            ' This fires the cell value changed handler
            DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns at once while controls are set in code. The sign rewrite and the save run whether
    ''' this button is being checked or unchecked; only the type assignment waits for Checked. These
    ''' handlers change the text boxes only, and the stored Order and Increment are updated by the
    ''' LostFocus handlers. Non-numeric text makes CInt or CDbl throw, and the catch then skips the
    ''' save.
    ''' </summary>
    Private Sub Regular_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Regular_RB.CheckedChanged

        Try

            If iSettingValues Then
                Return
            End If

            If Regular_RB.Checked = True Then
                Belreno.PM.FALCWB.FALCType = PersistentMemory.eFALCType.cRegular
            End If
            Order_TB.Text = Math.Abs(CInt(Order_TB.Text))
            Increment_TB.Text = Math.Abs(CDbl(Increment_TB.Text))

            Belreno.PM.SaveMemoryNow()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For harmonic mode Order is made positive and Increment negative; otherwise this works like
    ''' the regular handler.
    ''' </summary>
    Private Sub Harmonic_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Harmonic_RB.CheckedChanged

        Try

            If iSettingValues Then
                Return
            End If

            If Harmonic_RB.Checked = True Then
                Belreno.PM.FALCWB.FALCType = PersistentMemory.eFALCType.cHarmonic
            End If
            Order_TB.Text = Math.Abs(CInt(Order_TB.Text))
            Increment_TB.Text = -Math.Abs(CDbl(Increment_TB.Text))

            Belreno.PM.SaveMemoryNow()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' For automatic mode Order is made negative and Increment positive; otherwise this works like
    ''' the regular handler.
    ''' </summary>
    Private Sub Automatic_RB_CheckedChanged(sender As Object, e As EventArgs) Handles Automatic_RB.CheckedChanged

        Try

            If iSettingValues Then
                Return
            End If

            If Automatic_RB.Checked = True Then
                Belreno.PM.FALCWB.FALCType = PersistentMemory.eFALCType.cAutomatic
            End If
            Order_TB.Text = -Math.Abs(CInt(Order_TB.Text))
            Increment_TB.Text = Math.Abs(CDbl(Increment_TB.Text))

            Belreno.PM.SaveMemoryNow()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Non-numeric text becomes "2" for regular and harmonic or 4 for automatic. Regular and
    ''' harmonic then keep Order within 2 to 20: "-5" flips to 5, "-30" stays negative and becomes
    ''' 2, and "25" becomes 20.
    ''' </summary>
    Private Sub Order_TB_LostFocus(sender As Object, e As EventArgs) Handles Order_TB.LostFocus

        Try

            If iSettingValues Then
                Return
            End If

            ' Validate
            If Not IsNumeric(Order_TB.Text) Then
                Select Case Belreno.PM.FALCWB.FALCType
                    Case PersistentMemory.eFALCType.cRegular, PersistentMemory.eFALCType.cHarmonic
                        Order_TB.Text = "2"
                    Case PersistentMemory.eFALCType.cAutomatic
                        Order_TB.Text = 4
                End Select
            End If

            Select Case Belreno.PM.FALCWB.FALCType
                Case PersistentMemory.eFALCType.cRegular, PersistentMemory.eFALCType.cHarmonic

                    ' CInt rounds fractional text, so "3.6" is handled as 4.
                    If Base.IsInRange(CInt(Order_TB.Text), -20.0, -2.0) Then
                        Order_TB.Text = Math.Abs(CInt(Order_TB.Text))
                    End If

                    If CInt(Order_TB.Text) < 2 Then
                        Order_TB.Text = "2"
                    End If
                    If CInt(Order_TB.Text) > 20 Then
                        Order_TB.Text = FALCWBOrderMax
                    End If

                    Order_TB.Text = CInt(Order_TB.Text)

                ' Automatic mirrors the rule into -20 to -2: 5 becomes -5, 0 becomes -2, and -25
                ' becomes -20.
                Case PersistentMemory.eFALCType.cAutomatic

                    If Base.IsInRange(CInt(Order_TB.Text), 2.0, 20.0) Then
                        Order_TB.Text = -Math.Abs(CInt(Order_TB.Text))
                    End If

                    If CInt(Order_TB.Text) > -2 Then
                        Order_TB.Text = FALCWBOrderMin
                    End If
                    If CInt(Order_TB.Text) < -20 Then
                        Order_TB.Text = -FALCWBOrderMax
                    End If

                    Order_TB.Text = CInt(Order_TB.Text)

            End Select

            ' Copy back
            Belreno.PM.FALCWB.Order = CInt(Order_TB.Text)


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Non-numeric text becomes 0.0001 for regular and automatic or -1 for harmonic. Regular and
    ''' automatic flip negatives to positive and clamp the value to 0.0000001 through 100000.
    ''' </summary>
    Private Sub Increment_TB_LostFocus(sender As Object, e As EventArgs) Handles Increment_TB.LostFocus

        Try

            If iSettingValues Then
                Return
            End If

            ' Validate
            If Not IsNumeric(Increment_TB.Text) Then
                Select Case Belreno.PM.FALCWB.FALCType
                    Case PersistentMemory.eFALCType.cRegular, PersistentMemory.eFALCType.cAutomatic
                        Increment_TB.Text = 0.0001
                    Case PersistentMemory.eFALCType.cHarmonic
                        Increment_TB.Text = -1.0
                End Select
            End If

            Select Case Belreno.PM.FALCWB.FALCType
                Case PersistentMemory.eFALCType.cRegular, PersistentMemory.eFALCType.cAutomatic

                    If Base.IsInRange(CDbl(Increment_TB.Text), -100000.0, -0.0000001) Then
                        Increment_TB.Text = Math.Abs(CDbl(Increment_TB.Text))
                    End If

                    If CDbl(Increment_TB.Text) < 0.0000001 Then
                        Increment_TB.Text = FALCWBIncrementMin
                    End If
                    If CDbl(Increment_TB.Text) > 100000.0 Then
                        Increment_TB.Text = FALCWBIncrementMax
                    End If

                    Increment_TB.Text = CDbl(Increment_TB.Text)

                ' Harmonic mirrors this: 0.01 becomes -0.01, and values above -0.0000001 become
                ' -0.0000001.
                Case PersistentMemory.eFALCType.cHarmonic

                    If Base.IsInRange(CDbl(Increment_TB.Text), 0.0000001, 100000.0) Then
                        Increment_TB.Text = -Math.Abs(CDbl(Increment_TB.Text))
                    End If

                    If CDbl(Increment_TB.Text) < -100000.0 Then
                        Increment_TB.Text = -FALCWBIncrementMax
                    End If
                    If CDbl(Increment_TB.Text) > -0.0000001 Then
                        Increment_TB.Text = -FALCWBIncrementMin
                    End If

                    Increment_TB.Text = CDbl(Increment_TB.Text)

            End Select

            ' Copy back
            Belreno.PM.FALCWB.Increment = CDbl(Increment_TB.Text)


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Non-numeric text becomes 0.1, and any value outside 0.0000001 to 24 becomes 1/24. Only then
    ''' is the value stored.
    ''' </summary>
    Private Sub MinPeriod_TB_LostFocus(sender As Object, e As EventArgs) Handles MinPeriod_TB.LostFocus

        Try

            If iSettingValues Then
                Return
            End If

            ' Validate
            If Not IsNumeric(MinPeriod_TB.Text) Then
                MinPeriod_TB.Text = 0.1
            End If
            If Not Base.IsInRange(CDbl(MinPeriod_TB.Text), 0.0000001, 24.0) Then
                MinPeriod_TB.Text = 1 / 24
            End If

            ' Copy back
            Belreno.PM.FALCWB.MinPeriod = CDbl(MinPeriod_TB.Text)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The text is rounded to an integer before the range check, so "1.4" becomes 1, falls outside
    ''' 2 to 10000 and is replaced by 100.
    ''' </summary>
    Private Sub Steps_TB_LostFocus(sender As Object, e As EventArgs) Handles Steps_TB.LostFocus

        Try

            If iSettingValues Then
                Return
            End If

            ' Validate
            If Not IsNumeric(Steps_TB.Text) Then
                Steps_TB.Text = 100
            End If
            Steps_TB.Text = CInt(Steps_TB.Text)
            If Not Base.IsInRange(CDbl(Steps_TB.Text), 2.0, 10000.0) Then
                Steps_TB.Text = 100
            End If

            ' Copy back
            Belreno.PM.FALCWB.Steps = CInt(Steps_TB.Text)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Both non-numeric text and values outside 0.0001 to 100000 fall back to 0.0001.
    ''' </summary>
    Private Sub MagError_TB_LostFocus(sender As Object, e As EventArgs) Handles MagError_TB.LostFocus

        Try

            If iSettingValues Then
                Return
            End If

            If Not IsNumeric(MagError_TB.Text) Then
                MagError_TB.Text = 0.0001
            End If
            If Not Base.IsInRange(CDbl(MagError_TB.Text), 0.0001, 100000.0) Then
                MagError_TB.Text = 0.0001
            End If

            ' Copy back
            Belreno.PM.FALCWB.DefaultMagError = CDbl(MagError_TB.Text)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clicking into any of the settings boxes brings the workbench to the front, as a click on the
    ''' form does.
    ''' </summary>
    Private Sub Order_TB_MouseDown(sender As Object, e As EventArgs) Handles Order_TB.MouseDown
        Me.BringToFront()
    End Sub

    Private Sub MinPeriod_TB_MouseDown(sender As Object, e As EventArgs) Handles MinPeriod_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub Increment_TB_MouseDown(sender As Object, e As EventArgs) Handles Increment_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub Steps_TB_MouseDown(sender As Object, e As EventArgs) Handles Steps_TB.MouseDown
        Me.BringToFront()
    End Sub
    Private Sub MagError_TB_MouseDown(sender As Object, e As MouseEventArgs) Handles MagError_TB.MouseDown
        Me.BringToFront()
    End Sub

#End Region

    ''' <summary>Bounds put in place of an order or increment entered outside the allowed range.</summary>
    Private Const FALCWBOrderMin As String = "-2"
    ''' <summary>
    ''' These are kept as strings because they are assigned straight to Text; where the code negates
    ''' one, VB first converts it to a number.
    ''' </summary>
    Private Const FALCWBOrderMax As String = "20"
    Private Const FALCWBIncrementMin As String = "0.0000001"
    Private Const FALCWBIncrementMax As String = "100000"

End Class
