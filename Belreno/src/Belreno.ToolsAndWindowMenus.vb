' Runs the Tools and Window menu commands: phase-window actions on the active child, launchers for
' single-instance tool forms, a feed from a mouse label into the Julian day calculator, bulk
' closing of windows and MDI arrangement. Each launcher reuses its form while a visibility flag is
' set; otherwise it creates, flags, initializes, shows and then positions a new one. Most handlers
' discard exceptions, and only closing all windows logs them.
Partial Public Class Belreno
    Inherits Form

    ''' <summary>
    ''' The phase-window commands from here to the Close handler pass on or cast the active child
    ''' without checking its kind; if there is no active child or it is another kind, the call or
    ''' cast throws and the exception is silently discarded.
    ''' </summary>
    Private Sub CopyDataToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyDataToClipboardToolStripMenuItem.Click
        Try
            DoCopyActivePhaseToTextBuffer(ActiveMDIChild)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ExportDataToFileToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportDataToFileToolStripMenuItem1.Click
        Try
            DoExportPhaseToFile(ActiveMDIChild)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InfoToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem2.Click
        Try
            CType(ActiveMDIChild, PhaseWindowForm).InfoToolStripButton.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TextualViewToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles TextualViewToolStripMenuItem2.Click
        Try
            CType(ActiveMDIChild, PhaseWindowForm).TextualViewToolStripButton.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PropertiesToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles PropertiesToolStripMenuItem2.Click
        Try
            CType(ActiveMDIChild, PhaseWindowForm).PhaseWinPropertiesToolStripButton.PerformClick()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem3.Click
        Try
            CType(ActiveMDIChild, PhaseWindowForm).Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MailObservationsFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MailObservationsFileToolStripMenuItem.Click
        Try
            ' Mailing needs an internet connection; without one, a warning box is shown, no form
            ' is created and the visibility flag is left unchanged.
            If Not InternetConnectionAvailable() Then
                MsgBox(My.Resources.Constants.MailObsFileNoInternet, MsgBoxStyle.Exclamation, My.Resources.Constants.MailObsFileNoInternetTitle)
                Exit Sub
            End If
            ' The visibility flag, not the form reference, decides whether a form is reused; it is
            ' set right after construction, ahead of InitializeForm and Show.
            If MailObsFileFormVisible Then
                Me.MailObsFileForm.BringToFront()
                Exit Sub
            End If
            Me.MailObsFileForm = New MailObsFileForm
            MailObsFileFormVisible = True
            Me.MailObsFileForm.InitializeForm()
            Me.MailObsFileForm.Show()
            ' The position is applied after Show, through ChildFormLeft and ChildFormTop with the
            ' argument 100; the cleaner, calculator and transit forms are placed the same way.
            Me.MailObsFileForm.Left = ChildFormLeft(100)
            Me.MailObsFileForm.Top = ChildFormTop(100)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cleaning report files needs no internet check, unlike mailing and the TESS cache, but
    ''' otherwise follows the same reuse-or-create pattern.
    ''' </summary>
    Private Sub CleanAllLPReportFilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CleanAllLPReportFilesToolStripMenuItem.Click
        Try
            If CleanAllLPReportFilesFormVisible Then
                Me.CleanAllLPReportFilesForm.BringToFront()
                Exit Sub
            End If
            Me.CleanAllLPReportFilesForm = New CleanAllLPReportFilesForm
            CleanAllLPReportFilesFormVisible = True
            Me.CleanAllLPReportFilesForm.InitializeForm()
            Me.CleanAllLPReportFilesForm.Show()
            Me.CleanAllLPReportFilesForm.Left = ChildFormLeft(100)
            Me.CleanAllLPReportFilesForm.Top = ChildFormTop(100)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TessSectorCacheToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TessSectorCacheToolStripMenuItem.Click
        Try
            If Not InternetConnectionAvailable() Then
                MsgBox(My.Resources.Constants.TessSectorNoInternet, MsgBoxStyle.Exclamation, My.Resources.Constants.TessSectorNoInternetTitle)
                Exit Sub
            End If
            If TESSSectorFormVisible Then
                Me.TESSSectorForm.BringToFront()
                Exit Sub
            End If
            Me.TESSSectorForm = New TESSSectorForm
            TESSSectorFormVisible = True
            Me.TESSSectorForm.InitializeForm()
            Me.TESSSectorForm.Show()
            ' This form is centered on the main form rather than offset. With a 1200x800 main form
            ' at Top 100 and a 400x300 form, Left is 600 - 200 = 400 and Top is 100 + 400 - 150 =
            ' 350; CInt rounds halves to even, so 400.5 becomes 400.
            Me.TESSSectorForm.Left = CInt(Me.Width / 2 - Me.TESSSectorForm.Width / 2)
            Me.TESSSectorForm.Top = CInt(Me.Top + Me.Height / 2 - Me.TESSSectorForm.Height / 2)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FALCHarrisWorkbenchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FALCHarrisWorkbenchToolStripMenuItem.Click
        Try
            ' The workbench form and its flag belong to the active observation form, so each
            ' observation window keeps its own workbench; if the active child is not an
            ' observation form, the cast throws and nothing opens.
            Dim ObsWinForm As ObsWindowForm = CType(ActiveMDIChild, ObsWindowForm)
            If ObsWinForm.FalcWBFormVisible Then
                ObsWinForm.FalcWBForm.BringToFront()
                Exit Sub
            End If
            ObsWinForm.FalcWBForm = New FalcWBForm
            ObsWinForm.FalcWBFormVisible = True
            ' The workbench is given its owning observation form before Show, and once visible it
            ' is placed at the top right of that form through SetWindowPlacement.
            ObsWinForm.FalcWBForm.showFalcWBForm(ObsWinForm)
            ObsWinForm.FalcWBForm.Show()
            SetWindowPlacement(ObsWinForm, ObsWinForm.FalcWBForm, eWindowPlacementMethod.cTopRightPlacement)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub JulianDayCalculatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JulianDayCalculatorToolStripMenuItem.Click
        Try
            If JDcalculatorFormVisible Then
                Me.JDcalculatorForm.BringToFront()
                Exit Sub
            End If
            Me.JDcalculatorForm = New JDcalculatorForm
            JDcalculatorFormVisible = True
            Me.JDcalculatorForm.InitializeForm()
            Me.JDcalculatorForm.Show()
            Me.JDcalculatorForm.Left = ChildFormLeft(100)
            Me.JDcalculatorForm.Top = ChildFormTop(100)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TransitEphemerisCalculatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransitEphemerisCalculatorToolStripMenuItem.Click
        Try
            If TransitCalculatorFormVisible Then
                TransitCalculatorForm.BringToFront()
                Exit Sub
            End If
            ' The transit calculator follows the same pattern, but it initializes through DoInit
            ' instead of InitializeForm.
            TransitCalculatorForm = New TransitEphemerisCalculator
            TransitCalculatorFormVisible = True
            TransitCalculatorForm.DoInit()
            TransitCalculatorForm.Show()
            TransitCalculatorForm.Left = ChildFormLeft(100)
            TransitCalculatorForm.Top = ChildFormTop(100)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pushes a Julian day into the calculator, but only while the calculator is visible. The text
    ''' before the first comma must be one leading character followed by a number in invariant
    ''' format, because Mid from position 2 drops that character: "T1234.5,6.7" gives "T1234.5" and
    ''' then 1234.5. An empty or malformed label makes Double.Parse throw, and the error is ignored.
    ''' </summary>
    Public Sub UpdateJDcalculatorFromMouseLabel(MouseLabel As String)
        Try
            If Not JDcalculatorFormVisible Then Exit Sub
            Dim Parts() As String = MouseLabel.Split(","c)
            Me.JDcalculatorForm.SetJulianDay(Double.Parse(Mid(Parts(0), 2), Globalization.CultureInfo.InvariantCulture))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseAllObservationsWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllObservationsWindowsToolStripMenuItem.Click
        Try
            ' The loop runs from the last index down to 0, so it still reaches every window even
            ' if each close removes its entry from ObsWins.
            For i As Integer = ObsWins.Count - 1 To 0 Step -1
                ObsWins(i).ObsWinForm.Close()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseAllPeriodWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllPeriodWindowsToolStripMenuItem.Click
        Try
            ' The outer For Each requires ObsWins itself to stay unchanged while period forms
            ' close; only the inner list is walked backwards. 3D WWZ period windows are closed
            ' through WWZPerWinForm, and all others through PerWinForm.
            For Each ObsWin As ObsWindow In ObsWins
                For i As Integer = ObsWin.PerWins.Count - 1 To 0 Step -1
                    If ObsWin.PerWins(i).Is3DWWZPerWin Then
                        ObsWin.PerWins(i).WWZPerWinForm.Close()
                    Else
                        ObsWin.PerWins(i).PerWinForm.Close()
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseAllPhaseWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllPhaseWindowsToolStripMenuItem.Click
        Try
            ' Uses the same nesting as for period windows: every phase form of every observation
            ' window is closed, starting from the last.
            For Each ObsWin As ObsWindow In ObsWins
                For i As Integer = ObsWin.PhaseWins.Count - 1 To 0 Step -1
                    ObsWin.PhaseWins(i).PhaseWinForm.Close()
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseAllWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllWindowsToolStripMenuItem.Click
        Try
            ' Phase windows close first, then period windows, then observation windows, so
            ' dependent windows are gone before their observation window closes. PerformClick
            ' reruns the two handlers above, which discard their own errors, so only a failure in
            ' the final loop reaches LogException.
            CloseAllPhaseWindowsToolStripMenuItem.PerformClick()
            CloseAllPeriodWindowsToolStripMenuItem.PerformClick()
            For i As Integer = ObsWins.Count - 1 To 0 Step -1
                ObsWins(i).ObsWinForm.Close()
            Next
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four layout handlers sets SetMdiLayoutInProgress to True before LayoutMdi and
    ''' back to False afterwards, so the state is raised only while the MDI children are being
    ''' arranged.
    ''' </summary>
    Private Sub TileHorizontallyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TileHorizontallyToolStripMenuItem.Click
        Try
            SetMdiLayoutInProgress(True)
            LayoutMdi(MdiLayout.TileHorizontal)
            SetMdiLayoutInProgress(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TileVerticallyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TileVerticallyToolStripMenuItem.Click
        Try
            SetMdiLayoutInProgress(True)
            LayoutMdi(MdiLayout.TileVertical)
            SetMdiLayoutInProgress(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CascadeToolStripMenuItem.Click
        Try
            SetMdiLayoutInProgress(True)
            LayoutMdi(MdiLayout.Cascade)
            SetMdiLayoutInProgress(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Try
            SetMdiLayoutInProgress(True)
            LayoutMdi(MdiLayout.ArrangeIcons)
            SetMdiLayoutInProgress(False)
        Catch ex As Exception
        End Try
    End Sub

End Class
