' Routes the main window's menu commands to the active MDI child, which may be an observation
' window, a period window (plain or WWZ) or a phase window. Most handlers cast ActiveMdiChild to
' the form type they expect. They then either click that child's own toolbar button, so the
' child's handler does the work, or call a method on its ParentObsWin and refresh the set grid and
' plot. Every handler wraps its body in a Try with an empty Catch, so a missing child or a child
' of another type makes the command do nothing. The period-analysis entries first click the
' observation window's period button and then start the chosen method on its PeriodMethodForm.
' Option Compare Text makes the string equality in the name check below case-insensitive.
Option Compare Text

#Region "Imports"

Imports System.Drawing.Printing

Imports System.Management
Imports System.Security

Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Imports System.Drawing.Imaging

Imports System.Windows.Forms.DataVisualization.Charting

Imports OxyPlot
Imports OxyPlot.Axes
Imports OxyPlot.Series
Imports OxyPlot.WindowsForms
Imports OxyPlot.Annotations

Imports Accord
Imports Accord.Math

Imports howto_mru_list

Imports Newtonsoft
Imports Newtonsoft.Json

Imports System.Net.Http
Imports System.Net.Http.Headers

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Security.Cryptography.X509Certificates
Imports System.Numerics
Imports System.IO.Compression
Imports Microsoft.VisualBasic.Logging
Imports System.Data.Common

#End Region

Partial Public Class Belreno
   Inherits System.Windows.Forms.Form

#Region "Rigamarole-2"


   ''' <summary>
   ''' Reports whether the active MDI child is an observation window, judged only by its Name
   ''' matching cchObsWindowWithPseudoName. Because of Option Compare Text, a name that differs only
   ''' in letter case still matches.
   ''' </summary>
   Private Function TopLevelNotMinnedChildFormExists_ObsWinFormByName() As Boolean

      ' With no active child, ActiveMdiChild is Nothing and reading .Name throws
      ' NullReferenceException, which the Catch turns into a False result.
      Try
         If ActiveMdiChild.Name = cchObsWindowWithPseudoName Then Return True
      Catch ex As Exception
         ' The Integer 0 converts implicitly to Boolean False, so callers see the same result as
         ' the final Return False.
         Return 0
      End Try

      Return False

   End Function


   ''' <summary>
   ''' True only when the active child passes the name check and its ParentObsWin holds at least one
   ''' observation set; for example, a matching window with zero sets gives False.
   ''' </summary>
   Private Function TopLevelNotMinnedChildFormExists_ObsWinFormWithTotalSeriesGreaterThanZero() As Boolean

      Try
         ' AndAlso short-circuits, so the cast to ObsWindowForm and the GetObsSetsCount call are
         ' skipped when the name check already failed. A failed cast or a Nothing ParentObsWin
         ' throws, and the Catch returns False.
         If Me.TopLevelNotMinnedChildFormExists_ObsWinFormByName = True AndAlso CType(ActiveMdiChild, ObsWindowForm).ParentObsWin.GetObsSetsCount() > 0 Then Return True
      Catch ex As Exception
         Return False
      End Try

      Return False

   End Function


   ''' <summary>
   ''' Forwards the menu command by clicking the observation window's own toolbar button, so menu
   ''' and toolbar share one implementation in the child form.
   ''' </summary>
   Private Sub AddObservationSetToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddObservationSetToolStripMenuItem.Click

      Try
         ' If the active child is not an ObsWindowForm, CType throws InvalidCastException and the
         ' empty Catch makes the click a no-op; the same holds for every cast in this file.
         CType(ActiveMdiChild, ObsWindowForm).AddObservationSetToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub AddMultipleObservationSetsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddMultipleObservationSetsToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, ObsWindowForm).AddMultipleObservationSetsToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub LightcurveWorkbenchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LightcurveWorkbenchToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, ObsWindowForm).LightCurveWorkBenchToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub FullViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FullViewToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, ObsWindowForm).FullViewToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' The cast happens before Copy_Image_To_Clipboard is entered, so that helper only ever receives
   ''' an ObsWindowForm.
   ''' </summary>
   Private Sub CopyImageToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyImageToClipboardToolStripMenuItem.Click

      Try
         Copy_Image_To_Clipboard(CType(ActiveMdiChild, ObsWindowForm))
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CopyObservationsToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyObservationsToClipboardToolStripMenuItem.Click

      Try
         Copy_Data_To_Clipboard(CType(ActiveMdiChild, ObsWindowForm))
      Catch ex As Exception
      End Try

   End Sub


   Private Sub ExportObservationsToFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportObservationsToFileToolStripMenuItem.Click

      Try
         Export_Data_To_File(CType(ActiveMdiChild, ObsWindowForm))
      Catch ex As Exception
      End Try

   End Sub


   Private Sub InfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click

      Try

         CType(ActiveMdiChild, ObsWindowForm).InfoToolStripButton.PerformClick()

      Catch ex As Exception
      End Try

   End Sub


   Private Sub TextualViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TextualViewToolStripMenuItem.Click
      Try
         CType(ActiveMdiChild, ObsWindowForm).TextualViewToolStripButton.PerformClick()
      Catch ex As Exception
      End Try
   End Sub


   ''' <summary>
   ''' Keeps at most one properties form per observation window. A visible one is raised; otherwise
   ''' a new one is built, bound to the window, shown, and placed at the window's top right.
   ''' </summary>
   Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click

      Try

         ' Implicit narrowing from Form to ObsWindowForm; another child type throws here, before
         ' any properties form is touched.
         Dim tCurActiveObsWinForm As ObsWindowForm = ActiveMdiChild

         If tCurActiveObsWinForm.ObsWinPropertiesFormVisible Then
            tCurActiveObsWinForm.ObsWinPropertiesForm.BringToFront()
         Else
            tCurActiveObsWinForm.ObsWinPropertiesForm = New ObsWinPropertiesForm()
            ' InitializeForm receives the observation window before Show, so the form has its data
            ' when it first appears.
            tCurActiveObsWinForm.ObsWinPropertiesForm.InitializeForm(tCurActiveObsWinForm)
            tCurActiveObsWinForm.ObsWinPropertiesForm.Show()
            ' Placement is computed relative to the observation window and applied after Show,
            ' once the new form exists on screen.
            SetWindowPlacement(tCurActiveObsWinForm, tCurActiveObsWinForm.ObsWinPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
         End If

      Catch ex As Exception
      End Try

   End Sub


   Private Sub CloseToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem1.Click

      Try
         CType(ActiveMdiChild, ObsWindowForm).Close()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' The model changes first through ParentObsWin; RefreshObsSetGrid and RedrawObsWin(True) then
   ''' make the grid and the plot show the new activation state.
   ''' </summary>
   Private Sub ActivateAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivateAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.ActivateAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DeactivateAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeactivateAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.DeactivateAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Asks for confirmation before removing every observation set from the active window.
   ''' </summary>
   Private Sub DeleteAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteAllToolStripMenuItem.Click

      Try
         ' vbOKCancel + MsgBoxStyle.Critical combines the button and icon flags into one style.
         ' Choosing Cancel, or closing the box, which MsgBox reports as Cancel, exits before
         ' anything is deleted.
         If MsgBox(cchDelAllObsSets, vbOKCancel + MsgBoxStyle.Critical, cchConfirm) = MsgBoxResult.Cancel Then Exit Sub

         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.DeleteAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Subtracts the average from all sets and then refreshes the grid and the plot.
   ''' </summary>
   Private Sub SubtractAvToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubtractAvToolStripMenuItem.Click

      Try

         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.SubtractAverageAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
         ' Unlike activate or deactivate, this change alters observation values, so the windows
         ' derived from them are cleared as well.
         tCurObsWinForm.ClearDependentWindows()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Delegates entirely to the observation window; no grid refresh or redraw is done here.
   ''' </summary>
   Private Sub TimeAndBrightnessOffsetAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeAndBrightnessOffsetAllToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, ObsWindowForm).TimeAndBrightnessOffsetAll()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Toggles trendlines for all sets and then refreshes the grid and plot; dependent windows are
   ''' left as they are.
   ''' </summary>
   Private Sub ShowHideTrendlineAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowHideTrendlineAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.ShowHideTrendlineAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DetrendAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetrendAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.DetrendAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
         ' Detrending changes the data values, so dependent windows are cleared after the redraw.
         tCurObsWinForm.ClearDependentWindows()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub HeliocentricCorrectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeliocentricCorrectAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         ' The form sets, clears or applies the correction of all sets, with the star position it asks for.
         If tCurObsWinForm.HelioCorrectAllFormVisible Then
            ' An already open correction form is only raised, and the Exit Sub also skips the
            ' refresh steps below.
            tCurObsWinForm.HelioCorrectAllForm.BringToFront()
            Exit Sub
         End If
         tCurObsWinForm.HelioCorrectAllForm = New HeliocentricCorrectAllForm
         ' StartHelioCorrectAll1 receives the observation window before Show, so the form opens
         ' already bound to it.
         tCurObsWinForm.HelioCorrectAllForm.StartHelioCorrectAll1(tCurObsWinForm)
         tCurObsWinForm.HelioCorrectAllForm.Show()
         SetWindowPlacement(tCurObsWinForm, tCurObsWinForm.HelioCorrectAllForm, eWindowPlacementMethod.cCenteredPlacement)
         ' Show is modeless, so these three refresh calls run right after the form opens, not
         ' after the user finishes with it.
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
         tCurObsWinForm.ClearDependentWindows()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Removes the inactive observations from every set; because the data shrink, the grid, the plot
   ''' and the dependent windows are all updated.
   ''' </summary>
   Private Sub DeleteInactiveObservationsAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteInactiveObservationsAllToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.DeleteInactiveObservationsAllObsSets()
         tCurObsWinForm.RefreshObsSetGrid()
         tCurObsWinForm.RedrawObsWin(True)
         tCurObsWinForm.ClearDependentWindows()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Only reorders the sets through ParentObsWin; no RefreshObsSetGrid or RedrawObsWin call
   ''' follows here.
   ''' </summary>
   Private Sub SortByJD_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortByJD_TSMI.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.SortObsSetsByJD()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub SortByObserver_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortByObserver_TSMI.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.SortObsSetsByObserver()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub SortByDescription_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortByDescription_TSMI.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.ParentObsWin.SortObsSetsByDescription()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Serves both period-window kinds. The plain PerWindowForm check is tried first, and when
   ''' neither check is True the click does nothing.
   ''' </summary>
   Private Sub PerFullViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PerFullViewToolStripMenuItem.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            CType(ActiveMdiChild, PerWindowForm).FullViewToolStripButton.PerformClick()
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            CType(ActiveMdiChild, WWZPerWindowForm).FullViewToolStripButton.PerformClick()
         End If
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CopyImaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyImaToolStripMenuItem.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            ' Each period-window kind has its own image-copy helper, chosen by the same type
            ' checks as the full-view handler.
            WIN_Copy_Image_To_Clipboard(CType(ActiveMdiChild, PerWindowForm))
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            WWZ_Copy_Image_To_Clipboard(CType(ActiveMdiChild, WWZPerWindowForm))
         End If
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CopyDaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyDaToolStripMenuItem.Click

      Try
         ' No type check here. Any active child other than a PerWindowForm, including a
         ' WWZPerWindowForm, makes this cast throw, and the copy is skipped.
         WIN_Copy_Data_To_Clipboard(CType(ActiveMdiChild, PerWindowForm))
      Catch ex As Exception
      End Try

   End Sub


   Private Sub ExportDataToFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportDataToFileToolStripMenuItem.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            ' Plain period windows export through a helper in this class.
            WIN_Export_Data_To_File(CType(ActiveMdiChild, PerWindowForm))
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            ' WWZ windows export by clicking their own menu item instead of through a helper in
            ' this class.
            CType(ActiveMdiChild, WWZPerWindowForm).ExportDataToFileToolStripMenuItem.PerformClick()
         End If
      Catch ex As Exception
      End Try

   End Sub


   Private Sub InfoToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem1.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            CType(ActiveMdiChild, PerWindowForm).InfoToolStripButton.PerformClick()
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            CType(ActiveMdiChild, WWZPerWindowForm).InfoToolStripButton.PerformClick()
         End If
      Catch ex As Exception
      End Try

   End Sub


   Private Sub TextualViewToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextualViewToolStripMenuItem1.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            CType(ActiveMdiChild, PerWindowForm).TextualViewToolStripButton.PerformClick()
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            CType(ActiveMdiChild, WWZPerWindowForm).TextualViewToolStripButton.PerformClick()
         End If
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' The properties form for period windows is opened by the child's own toolbar button, not built
   ''' here as it is for observation windows.
   ''' </summary>
   Private Sub PropertiesToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem1.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            CType(ActiveMdiChild, PerWindowForm).PerWinPropertiesToolStripButton.PerformClick()
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            CType(ActiveMdiChild, WWZPerWindowForm).PerWinPropertiesToolStripButton.PerformClick()
         End If
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Closes the active period window of either kind; Close raises the child's normal closing
   ''' events.
   ''' </summary>
   Private Sub CloseToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem2.Click

      Try
         If Me.TopLevelNotMinnedChildFormExists_PerWinForm = True Then
            CType(ActiveMdiChild, PerWindowForm).Close()
         ElseIf Me.TopLevelNotMinnedChildFormExists_WWZPerWinForm = True Then
            CType(ActiveMdiChild, WWZPerWindowForm).Close()
         End If
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Runs Lomb-Scargle in two steps. Clicking the period button prepares the observation window's
   ''' period tools, and StartPeriodAnalysis then runs the method given by the PMethod code, with
   ''' Nothing as its third argument.
   ''' </summary>
   Private Sub LombScargleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LombScargleToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' This line reads PeriodMethodForm straight after the click, so it depends on that click
         ' having set the field; if it is still Nothing, the exception is swallowed and no
         ' analysis starts.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cLombAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub LombScargleGLSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LombScargleGLSToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start as the Lomb-Scargle entry; only the PMethod code differs
         ' (CLombGLSAnalysis).
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.CLombGLSAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub BloomfieldToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BloomfieldToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same pattern as above, with the Bloomfield method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cBloomfieldAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DFTDeemingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DFTDeemingToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the Fourier (Deeming) method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cFourierDeemingAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DCDFTFerrazMelloToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCDFTFerrazMelloToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the DCDFT method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cDCDFTAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CLEANestFosterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CLEANestFosterToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the CLEANest method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cCleanestAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub FALCHarrisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FALCHarrisToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the FALC method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cFALCAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub ANOVAToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ANOVAToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the ANOVA method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cANOVAAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub JurkewichToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles JurkewichToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the Jurkewich method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cJurkewichAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DworetskyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DworetskyToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the Dworetsky method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cDworetskyAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub RensonToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RensonToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the Renson method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cRensonAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub PDMToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PDMToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the PDM method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cPDMAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub LaflerKinmanToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LaflerKinmanToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the Lafler-Kinman method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cLaflerKinmanAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub PhaseBinnedAoVToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PhaseBinnedAoVToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the phase-binned AoV method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cAoVAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CEToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CEToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the CE method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cCEAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub WWZToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WWZToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the WWZ code; judging by the handlers above, its result is
         ' viewed in a WWZPerWindowForm.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cWWZAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub EEBLSexoplanetTransitsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EEBLSexoplanetTransitsToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the EEBLS transit method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cEEBLSAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub AoVTransitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AoVTransitToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the AoV transit method code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cAoVTrAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   Private Sub SpectralWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpectralWindowToolStripMenuItem.Click

      Try
         Dim tCurObsWinForm As ObsWindowForm = CType(ActiveMdiChild, ObsWindowForm)
         tCurObsWinForm.PeriodToolStripButton.PerformClick()
         ' Same two-step start, with the spectral-window code.
         tCurObsWinForm.PeriodMethodForm.StartPeriodAnalysis(tCurObsWinForm, PMethod.cSpectralWindowAnalysis, Nothing)
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Period-window commands from here on cast to PerWindowForm only, so they do nothing while a
   ''' WWZ window is the active child.
   ''' </summary>
   Private Sub ShowFrequencyCursorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowFrequencyCursorToolStripMenuItem.Click

      Try
         Dim tPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         ' The child's button sets or unsets the frequency cursor, so repeated menu clicks
         ' alternate its state.
         tPerWinForm.SetUnsetFrequencyCursorToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Uses the same one-per-window scheme as the observation properties form: a visible value form
   ''' is raised, otherwise a new one is loaded with this period window, shown, and placed at its
   ''' top right.
   ''' </summary>
   Private Sub FrequencyCursorValueToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencyCursorValueToolStripMenuItem.Click

      Try

         Dim tCurPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)

         If tCurPerWinForm.FreqCursorValueFormVisible Then
            tCurPerWinForm.FreqCursorValueForm.BringToFront()
         Else
            tCurPerWinForm.FreqCursorValueForm = New FrequencyCursorValueForm()
            ' LoadForm receives the period window before Show, so the form can read the cursor
            ' value it displays.
            tCurPerWinForm.FreqCursorValueForm.LoadForm(tCurPerWinForm)
            tCurPerWinForm.FreqCursorValueForm.Show()
            SetWindowPlacement(tCurPerWinForm, tCurPerWinForm.FreqCursorValueForm, eWindowPlacementMethod.cTopRightPlacement)
         End If


      Catch ex As Exception
      End Try


   End Sub


   Private Sub PhaseWinAtFrequencyCursorValueToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PhaseWinAtFrequencyCursorValueToolStripMenuItem.Click

      Try
         Dim tPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tPerWinForm.PhaseWinAtFreqCursorToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub ProminentPeriodsTableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProminentPeriodsTableToolStripMenuItem.Click

      Try
         Dim tPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tPerWinForm.ProminentPeriodsTableToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Clicks the period window's own period button, so the refinement runs from that window rather
   ''' than from the observation window.
   ''' </summary>
   Private Sub RefinePeriodAnalysisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefinePeriodAnalysisToolStripMenuItem.Click

      Try
         Dim tCurPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tCurPerWinForm.PeriodToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub PeriodSignificanceAnalysisToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PeriodSignificanceAnalysisToolStripMenuItem.Click

      Try
         Dim tCurPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tCurPerWinForm.SignificanceAnalysisToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub PrewhiteningToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrewhiteningToolStripMenuItem.Click

      Try
         Dim tPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tPerWinForm.PrewhiteningToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub CLEANestWorkbenchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CLEANestWorkbenchToolStripMenuItem.Click

      Try
         Dim tPerWinForm As PerWindowForm = CType(ActiveMdiChild, PerWindowForm)
         tPerWinForm.CLEANestWorkbenchToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Phase-window commands cast ActiveMdiChild to PhaseWindowForm and forward to its toolbar
   ''' buttons, in the same way as the observation-window commands.
   ''' </summary>
   Private Sub FullViewToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FullViewToolStripMenuItem1.Click

      Try
         CType(ActiveMdiChild, PhaseWindowForm).FullViewToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Single and double phase views are separate buttons on the child, so each menu entry picks one
   ''' view directly instead of toggling.
   ''' </summary>
   Private Sub SinglePhaseViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SinglePhaseViewToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, PhaseWindowForm).SinglePhaseViewToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub DoublePhaseViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoublePhaseViewToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, PhaseWindowForm).DoublePhaseViewToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   Private Sub FitCurveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FitCurveToolStripMenuItem.Click

      Try
         CType(ActiveMdiChild, PhaseWindowForm).FitCurveToolStripButton.PerformClick()
      Catch ex As Exception
      End Try

   End Sub


   ''' <summary>
   ''' Uses the same Copy_Image_To_Clipboard name as the observation-window handler, but passes a
   ''' PhaseWindowForm, so the call resolves by the argument's type.
   ''' </summary>
   Private Sub CopyImageToClipboardToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyImageToClipboardToolStripMenuItem1.Click

      Try
         Copy_Image_To_Clipboard(CType(ActiveMdiChild, PhaseWindowForm))
      Catch ex As Exception
      End Try

   End Sub


#End Region


End Class
