' Handles the context-menu commands for observation sets and observation windows in this MDI form,
' watches a folder for layout files handed over by other processes, and saves layout files. Most
' handlers climb from the clicked menu item to its ContextMenuStrip, check the name of the control
' that opened the menu, and pass the work to a method of that ObsWindowForm. Activating a set from
' another window copies its observations into the active MDI child, either appending to an AAVSO
' light curve or adding a new set. A three-second timer scans the documents folder for .pml files
' tagged with this process's GUID, passes each one to CreateMailSlotClient and deletes it. Saving
' writes XML through the shared LayoutFileWriter into a zip archive, and loading queues the chosen
' files for import. Option Compare Text makes every = and <> between strings in this file
' case-insensitive, including window-title lookups and extension checks.
Option Compare Text
Imports Belreno.Base
Imports System.IO
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports LSComboBoxCSharp
Imports System.Drawing.Drawing2D
Imports System.Management
Imports System.Data.SqlTypes
Imports System.IO.Compression
Imports InteractiveToolTip
Imports Belreno.CreateMathLibrary
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop
Imports Accord.Statistics.Distributions.Univariate
Imports Simplifynet
Imports Accord

Partial Public Class Belreno
    Inherits System.Windows.Forms.Form

    Private IsPassingLayoutFile As Boolean


    ''' <summary>
    ''' Shared handler whose menu item caption is the title of the source window; it reaches
    ''' instance members through the My.Forms default instance. The target is whatever MDI child is
    ''' active. When both windows are AAVSO light curves, the observations are appended to the
    ''' target's first set and the sub exits early. Otherwise the source's first set is cloned, its
    ''' observations are replaced, and the clone is added to the target as a new set.
    ''' </summary>
    Public Shared Sub ObsWinMenuItem_ActivateObsSet_Click(sender As Object, e As EventArgs)
        Try
            Dim CurrObsWin As ObsWindow
            ' FindObsWindow gives Nothing when no title matches, and the following access then
            ' raises an exception that the Catch logs. A source window with no sets also ends the
            ' handler with nothing changed.
            CurrObsWin = My.Forms.Belreno.FindObsWindow(CType(sender, ToolStripMenuItem).Text)
            If CurrObsWin.ObsSets.Count = 0 Then Exit Sub

            ' This one list feeds both the append path and the new-set path, so the observations
            ' that are copied are decided here alone.
            Dim ObsSetObservationsToActivate As List(Of ObsSet.Observation) = CurrObsWin.GetObservationList(True)
            'Take the data from this set and add it to the active ObsSet in the active Obswindow
            Dim CurrentObsSet As ObsSet

            Dim ActiveObsWin As ObsWindow
            Dim ActiveObsWinForm As ObsWindowForm

            ActiveObsWinForm = CType(My.Forms.Belreno.ActiveMdiChild, ObsWindowForm)
            ActiveObsWin = ActiveObsWinForm.ParentObsWin
            Dim CurrObsWinIsAAVSOLightCurve As Boolean = CurrObsWin.IsAAVSOLightCurve
            ' This counter serves as the write offset in both branches. It is still 0 when the
            ' new-set path starts, because the append branch always exits.
            Dim ArrayPosDateCounter As Long = 0
            If ActiveObsWin.IsAAVSOLightCurve = True AndAlso CurrObsWinIsAAVSOLightCurve = True Then
                'Add the just activated observations to the observation set
                Dim CurrentArraySize As Long
                Dim ExtraArraySize As Long

                CurrentArraySize = ActiveObsWin.GetAAVSOLightCurveObservationSetLength
                ' Gives the last index of the enlarged array. With 100 existing observations and
                ' 20 new ones this is 119, and ReDim Preserve keeps indices 0..99 while the new
                ' items land at 100..119.
                ExtraArraySize = CurrentArraySize + ObsSetObservationsToActivate.Count - 1
                ReDim Preserve ActiveObsWin.ObsSets(0).obs(ExtraArraySize)
                For Each ActivatedObservation In ObsSetObservationsToActivate
                    ActiveObsWin.ObsSets(0).obs(CurrentArraySize + ArrayPosDateCounter) = ActivatedObservation
                    ArrayPosDateCounter += 1
                Next ActivatedObservation
                'activation complete. Update Obswin
                ActiveObsWin.ObsSets(0).SortArrayDateVariableSet()
                ' The merged array was re-sorted just above, then names and the AAVSO properties
                ' are refreshed from the source window. The Exit Sub stops the observations from
                ' also being added a second time as a separate set.
                ActiveObsWin.RadjustLengthObsName()
                ActiveObsWin.UpdateAAVSOLightCurveProperties(CurrObsWin)
                ActiveObsWinForm.SetObsWinTitle(False)
                Exit Sub
            End If
            If ActiveObsWin.IsAAVSOLightCurve = True AndAlso CurrObsWinIsAAVSOLightCurve = False Then 'Copy and paste observations from another ObsWin to the active established AAVSO light curve
                ' Answering No leaves both windows untouched. Answering Yes clears the target's
                ' AAVSO flag, so the observations fall through to the new-set path instead of
                ' being merged.
                Dim YNMsgBxResult As MsgBoxResult = MsgBox(mmmPaste, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, nmm)
                If YNMsgBxResult = MsgBoxResult.No Then Exit Sub
                ActiveObsWin.IsAAVSOLightCurve = False
            End If

            'Use the first ObsSet of the current ObsWin to add the new observations
            CurrentObsSet = CType(CurrObsWin.ObsSets(0).Clone, ObsSet)

            ' Without Preserve this drops the cloned observations, and the array is sized to
            ' exactly the activated list. An empty list gives Count - 1 = -1, which VB accepts as
            ' a zero-length array, and the loop below then does nothing.
            ReDim CurrentObsSet.obs(ObsSetObservationsToActivate.Count - 1)
            'Start adding the observations of the current ObsSet to the new ObsSet
            For Each ActivatedObservation In ObsSetObservationsToActivate
                CurrentObsSet.obs(ArrayPosDateCounter) = ActivatedObservation
                ArrayPosDateCounter += 1
            Next ActivatedObservation

            ' The clone still has the time and brightness range of the source set.
            CurrentObsSet.CalculateExtremumValuesDataOnly()
            ' The parent window is set before ObsSetAdd, so the clone is attached to the target
            ' window rather than to the source it was copied from.
            CurrentObsSet.ParentObsWin = ActiveObsWin
            ActiveObsWin.ObsSetAdd(CurrentObsSet)
            ' The observations belong to the new set's key in this window, not the source set's.
            For i As Integer = 0 To CurrentObsSet.obs.Length - 1
                CurrentObsSet.obs(i).ObsSetKey = CurrentObsSet.Key
            Next
            ActiveObsWinForm.PropagateObsSetChangesInOChart(CurrentObsSet)   'Insert the new observation set into the ObswindowForm
            ActiveObsWin.ZoomMode = False     'switches of ZoomMode
            ActiveObsWin.SetMagnification()
            ActiveObsWin.RadjustLengthObsName()
            ActiveObsWinForm.SetObsSetHistoryAreaText()
            ActiveObsWinForm.SetObsWinTitle(True)
            ActiveObsWinForm.ShowAll()      ' redrawn over the whole range, imported observations included

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Linear search of ObsWins by form caption, where the first match wins and the comparison
    ''' ignores case because of Option Compare Text. The result stays Nothing when nothing matches.
    ''' An exception also returns Nothing, because Exit Function returns the default value.
    ''' </summary>
    Private Function FindObsWindow(ByVal ObsWinName As String) As ObsWindow
        Try
            Dim ObsWinFound As ObsWindow
            For Each CurrObsWin In ObsWins
                If CurrObsWin.ObsWinForm.Text = ObsWinName Then
                    ObsWinFound = CurrObsWin
                    Exit For
                End If
            Next 'CurrObsWin
            Return ObsWinFound
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Each handler below follows the same path. The item's DropDown.OwnerItem is the item itself,
    ''' its OwnerItem is the parent menu entry, and that entry's Owner is cast to ContextMenuStrip.
    ''' This works only for items one submenu level below the context menu.
    ''' </summary>
    Private Sub ObsSet_ActivateToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ObsSet_ActivateToolStripMenuItem1.Click
        Try
            Dim CurrMenuStrip As ToolStripMenuItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            'Activate the selected observations in the observation set.
            CurrMenuStrip = CType(sender, ToolStripMenuItem)
            CurrControlMenuStrip = CType(CurrMenuStrip.DropDown.OwnerItem.OwnerItem.Owner, ContextMenuStrip)
            ' The command runs only when the opening control's name matches one specific constant,
            ' and any other name silently does nothing. In this handler an exception is swallowed
            ' without logging.
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.SelectObsSetInOChart(False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the activate handler but passes True to SelectObsSetInOChart and checks a different
    ''' control-name constant.
    ''' </summary>
    Private Sub ObsSet_DeactivateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_DeactivateToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            'Deactivate the selected observations in the observation set.
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMNIChangeSelectionActive.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.SelectObsSetInOChart(True)
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_DeleteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ObsSet_DeleteToolStripMenuItem1.Click
        Try
            ' The confirmation comes before any menu lookup, so Cancel exits with nothing touched.
            If MsgBox(mmmDeleteAllObservationsObsSet, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, nmmWarning) = MsgBoxResult.Cancel Then Exit Sub
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.RemoveMultiObsSet()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike most handlers here, this one checks the source control against cMnuObsSetDataV11.
    ''' </summary>
    Private Sub ObsSet_SplitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_SplitToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSetDataV11.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.SplitMultiObsSetIntoSingles()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_ZoomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_ZoomToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.ZoomCurrentObsSet()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the trendline, detrend and delete-inactive handlers check
    ''' cMnuObsSetChangeChildContextMenuStrip instead of cMnuObsSet.
    ''' </summary>
    Private Sub ObsSet_SubtractAvgMagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_SubtractAvgMagToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSetChangeChildContextMenuStrip.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.ZeroAndStandardizeObsSet()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub
    Private Sub ObsSet_TimeBrightnessOffsetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_TimeBrightnessOffsetToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.ShowTimeBrightnessOffsetFormForObsSetAtMouse()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_ShowTrendlineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_ShowTrendlineToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSetChangeChildContextMenuStrip.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.Show3DTrendlineRegression()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_DetrendToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_DetrendToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSetChangeChildContextMenuStrip.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.DetrendCurrentObsSet()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_DeleteInactiveObservationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_DeleteInactiveObservationsToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSetChangeChildContextMenuStrip.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.DeleteInactiveObservationsCurrentObsSet()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_CopyObservationsToClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_CopyObservationsToClipboardToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.CopyObsSetToClipboard()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_ExportObservationsToFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_ExportObservationsToFileToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.ExportObsSetToFile()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub ObsSet_PropertiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObsSet_PropertiesToolStripMenuItem.Click
        Try
            Dim CurrMenuStrip As ToolStripDropDownItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim ObsWindow As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripDropDownItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cMnuObsSet.ToUpper Then
                ObsWindow = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                ObsWindow.RerunObsSetPropertiesForm()
            End If
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new MDI child configured from the current form. The same string becomes both the
    ''' form caption and ParentObsWin.Key, and FindObsWindow relies on the caption to find windows.
    ''' On an exception it returns Nothing.
    ''' </summary>
    Private Function AddNewObsWindow(ByVal CurrentObsWin As ObsWindowForm) As ObsWindowForm
        Try
            Dim NewObsWindow As New ObsWindowForm

            NewObsWindow.ObsWindowPropertiesChanged(CurrentObsWin)
            ' This flag stays raised while the window is named and registered, and is cleared once
            ' it has been added to ObsWins.
            CreationNewObsWinOngoing = True
            ObsWinCounter += 1
            ' With ObsWinCounter at 2 before the increment, the key is cmtObsWin followed by " 3".
            ' This code only ever increments the counter, so each name it produces is new.
            Dim ObsWinKey As String = cmtObsWin & " " & Trim(CType(ObsWinCounter, String))
            NewObsWindow.Text = ObsWinKey
            NewObsWindow.ParentObsWin.Key = ObsWinKey
            NewObsWindow.MdiParent = Me
            ObsWins.Add(NewObsWindow.ParentObsWin)
            CreationNewObsWinOngoing = False
            AddNewObsWindow = NewObsWindow

            Exit Function
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The four window-creation handlers differ only in filtering. This one copies everything, the
    ''' next removes inactive observations, the third limits to the visible range, and the last does
    ''' both. The busy flag is cleared on the normal path and in the Catch.
    ''' </summary>
    Private Sub AllObservationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllObservationsToolStripMenuItem.Click
        Try
            SetIsBusyFlag(True)   'Isbusyflag
            Dim CurrMenuStrip As ToolStripMenuItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim CurrentObsWinForm As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripMenuItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cmnuObsWin.ToUpper Then
                CurrentObsWinForm = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                Dim NewObsWindow As ObsWindowForm = AddNewObsWindow(CurrentObsWinForm)
                NewObsWindow.Show()
                SetWindowPlacement(CurrentObsWinForm, NewObsWindow, eWindowPlacementMethod.cBottomLeftPlacement)
            End If
            SetIsBusyFlag(False) 'IsBusyFlag
        Catch ex As Exception
            SetIsBusyFlag(False)   'Isbusyflag
            LogException(ex, False)
        End Try
    End Sub

    Private Sub AllActiveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllActiveToolStripMenuItem.Click
        Try
            SetIsBusyFlag(True)   'Isbusyflag
            Dim CurrMenuStrip As ToolStripMenuItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim CurrentObsWinForm As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripMenuItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cmnuObsWin.ToUpper Then
                CurrentObsWinForm = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                Dim NewObsWindow As ObsWindowForm = AddNewObsWindow(CurrentObsWinForm)
                ' Inactive observations are deleted from the new window's data before Show, so the
                ' first display already reflects the filter.
                NewObsWindow.ParentObsWin.DeleteInactiveObservationsAllObsSets()
                NewObsWindow.Show()
                ' Called after Show, unlike the data filters, which run before it.
                NewObsWindow.InactivateSelectedObservations()
                SetWindowPlacement(CurrentObsWinForm, NewObsWindow, eWindowPlacementMethod.cBottomLeftPlacement)
            End If
            SetIsBusyFlag(False) 'IsBusyFlag
        Catch ex As Exception
            SetIsBusyFlag(False)   'Isbusyflag
            LogException(ex, False)
        End Try
    End Sub

    Private Sub AllCurrentlyVisibleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllCurrentlyVisibleToolStripMenuItem.Click
        Try
            SetIsBusyFlag(True)   'Isbusyflag
            Dim CurrMenuStrip As ToolStripMenuItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim CurrentObsWinForm As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripMenuItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cmnuObsWin.ToUpper Then
                CurrentObsWinForm = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                Dim NewObsWindow As ObsWindowForm = AddNewObsWindow(CurrentObsWinForm)
                ' Passes the source window's current zoom limits (X min/max, then Y min/max) so
                ' the copy holds only what is visible there.
                NewObsWindow.ParentObsWin.SetMinMaxJDBrightnessVisible(CurrentObsWinForm.ParentObsWin.XAxisMinZoomValue, CurrentObsWinForm.ParentObsWin.XAxisMaxZoomValue, CurrentObsWinForm.ParentObsWin.YAxisMinZoomValue, CurrentObsWinForm.ParentObsWin.YAxisMaxZoomValue)
                NewObsWindow.Show()
                NewObsWindow.InactivateSelectedObservations()
                SetWindowPlacement(CurrentObsWinForm, NewObsWindow, eWindowPlacementMethod.cBottomLeftPlacement)
            End If
            SetIsBusyFlag(False) 'IsBusyFlag
        Catch ex As Exception
            SetIsBusyFlag(False)   'Isbusyflag
            LogException(ex, False)
        End Try
    End Sub

    Private Sub AllActiveCurrentlyVisibleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllActiveCurrentlyVisibleToolStripMenuItem.Click
        Try
            SetIsBusyFlag(True)   'Isbusyflag
            Dim CurrMenuStrip As ToolStripMenuItem
            Dim CurrControlMenuStrip As ContextMenuStrip
            Dim ControlName As String
            Dim CurrentObsWinForm As ObsWindowForm
            CurrMenuStrip = CType(sender, ToolStripMenuItem)
            CurrControlMenuStrip = CType(CType(CType(CurrMenuStrip, ToolStripMenuItem).DropDown.OwnerItem.OwnerItem, ToolStripMenuItem).Owner, ContextMenuStrip)
            ControlName = CurrControlMenuStrip.SourceControl.Name.ToUpper
            If ControlName = cmnuObsWin.ToUpper Then
                CurrentObsWinForm = CType(CurrControlMenuStrip.SourceControl, ObsWindowForm)
                Dim NewObsWindow As ObsWindowForm = AddNewObsWindow(CurrentObsWinForm)
                NewObsWindow.ParentObsWin.SetMinMaxJDBrightnessVisible(CurrentObsWinForm.ParentObsWin.XAxisMinZoomValue, CurrentObsWinForm.ParentObsWin.XAxisMaxZoomValue, CurrentObsWinForm.ParentObsWin.YAxisMinZoomValue, CurrentObsWinForm.ParentObsWin.YAxisMaxZoomValue)
                ' The range restriction is applied first and the inactive deletion second, both
                ' before the window is shown.
                NewObsWindow.ParentObsWin.DeleteInactiveObservationsAllObsSets()
                NewObsWindow.Show()
                NewObsWindow.InactivateSelectedObservations()
                SetWindowPlacement(CurrentObsWinForm, NewObsWindow, eWindowPlacementMethod.cBottomLeftPlacement)
            End If
            SetIsBusyFlag(False) 'IsBusyFlag
        Catch ex As Exception
            SetIsBusyFlag(False)   'Isbusyflag
            LogException(ex, False)
        End Try
    End Sub

    Private Sub InitiatePhoransoMonitorTimer()
        ' A Windows Forms timer ticks on the UI thread every 3000 ms, i.e. every 3 seconds.
        ' Assigning a new instance to this field reconnects the Handles clause of the tick handler
        ' below.
        PhoransoMonitorTimer = New System.Windows.Forms.Timer()
        PhoransoMonitorTimer.Interval = 3000
        PhoransoMonitorTimer.Start()
    End Sub
    Private Sub PhoransoMonitorTimer_Tick(sender As Object, e As EventArgs) Handles PhoransoMonitorTimer.Tick
        KillExtraBelrenoInstances()
    End Sub

    ''' <summary>
    ''' IsPassingLayoutFile marks that a file is being passed on, so a nested tick skips the scan. A file is deleted
    ''' only after CreateMailSlotClient returns. If that call throws, the file stays in place, IsPassingLayoutFile
    ''' is cleared, and the next tick tries again.
    ''' </summary>
    Private Sub KillExtraBelrenoInstances()
        Try
            If IsPassingLayoutFile = True Then Exit Sub
            ' The file list is taken once per tick. If one file fails, the rest of that tick's
            ' files are left for the next scan.
            For Each ExtraInstanceBelrenoLayOutFile In FindPhoransoLayoutFiles(PhoransoDocumentsFolder)
                IsPassingLayoutFile = True
                CreateMailSlotClient(ExtraInstanceBelrenoLayOutFile)
                File.Delete(ExtraInstanceBelrenoLayOutFile)
                IsPassingLayoutFile = False
            Next
        Catch ex As Exception
            IsPassingLayoutFile = False
        End Try
    End Sub
    ''' <summary>
    ''' Returns full paths of .pml files whose names start with BelrenoProcessGUID, followed by
    ''' exactly 32 characters. Returns an empty list if the folder does not exist.
    ''' </summary>
    Private Function FindPhoransoLayoutFiles(folderPath As String) As List(Of String)

        ' Stays empty when the folder is missing or nothing matches, so callers can loop over the
        ' result without a null check.
        Dim matchingFiles As New List(Of String)

        ' Get a DirectoryInfo object for the parent folder
        Dim parentFolder As New DirectoryInfo(folderPath)

        ' Check if the directory exists
        If parentFolder.Exists Then
            ' Define the Guid to search for
            Dim targetGuid As String = BelrenoProcessGUID

            ' Get all files with the specified filter in the parent folder
            For Each file In parentFolder.GetFiles(String.Format("{0}*.pml", targetGuid))
                ' Check if the file name contains the desired Guid in the specified format
                If CheckFileName(file.FullName, targetGuid) Then
                    matchingFiles.Add(file.FullName)
                End If
            Next
        End If
        Return matchingFiles
    End Function

    ' Function to check if the file name contains the desired Guid
    Private Function CheckFileName(filePath As String, guid As String) As Boolean

        Dim fileName As String = Path.GetFileNameWithoutExtension(filePath)

        ' Check if the file name starts with the desired Guid
        If fileName IsNot Nothing AndAlso fileName.StartsWith(guid) Then
            ' Remove the first part of the file name (Guid) and check the second part
            Dim guidPortion As String = fileName.Substring(guid.Length)

            ' Check if the remaining portion has the length of a Guid (32 characters)
            If guidPortion.Length = 32 AndAlso filePath.EndsWith(pmlFileExtension) Then
                Return True  ' Match found
            End If
        End If
        Return False  ' No match found
    End Function
    ''' <summary>
    ''' Returns True after saving to the remembered file, or the dialog's result when a new path is
    ''' needed. A remembered path that is missing or empty leads to the dialog. An exception,
    ''' including one rethrown by the private overload, is swallowed here and the function returns
    ''' its default, False.
    ''' </summary>
    Public Function AutoSaveLayoutFile() As Boolean
        Try
            ' In VB, comparing a string with = Nothing is True both for Nothing and for an empty
            ' string, so both lead to the dialog.
            If PM.MainLevel.LatestBelrenoLayoutFile = Nothing OrElse Not FileIO.FileSystem.FileExists(PM.MainLevel.LatestBelrenoLayoutFile) Then
                Return SaveLayoutFileDialog()
            Else
                ' This comparison ignores case because of Option Compare Text. Answering Yes saves
                ' to the existing path even though its extension differs.
                If System.IO.Path.GetExtension(PM.MainLevel.LatestBelrenoLayoutFile) <> cPMLFileExtension Then
                    Dim IOResult As MsgBoxResult = MsgBox(cmtLayoutFile & PM.MainLevel.LatestBelrenoLayoutFile & cmrExtensionIsNotPML, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, nmpCorrupt)
                    If IOResult = MsgBoxResult.No Then
                        Return SaveLayoutFileDialog()
                    End If
                End If
                'Autosave the layout file.
                AutoSaveLayoutFile(PM.MainLevel.LatestBelrenoLayoutFile)
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the user cancels or when an exception occurs. The new path is stored and
    ''' added to the MRU list before the save runs, so it stays remembered even if the save fails.
    ''' </summary>
    Private Function SaveLayoutFileDialog() As Boolean
        Try
            Dim sfd As New SaveFileDialog
            sfd.Filter = FileFilterPMLFile
            sfd.RestoreDirectory = True
            If PM.MainLevel.LatestBelrenoLayoutFile = Nothing Then
                sfd.InitialDirectory = DocumentsFolder
            Else
                ' The dialog opens in the folder of the last layout file, or in the documents
                ' folder when there is none.
                sfd.InitialDirectory = GetFilePath(PM.MainLevel.LatestBelrenoLayoutFile)
            End If
            If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PM.MainLevel.LatestBelrenoLayoutFile = sfd.FileName
                MRUFileList.AddFile(sfd.FileName)
                'Save the layout file
                AutoSaveLayoutFile(PM.MainLevel.LatestBelrenoLayoutFile)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' The steps must stay in this order. The zip is created at the target path, the XML layout
    ''' file derived from that path is written and closed, the closed file is added to the archive,
    ''' the loose copy is deleted, and finally the caption is updated. Any exception is logged and
    ''' rethrown to the public callers.
    ''' </summary>
    Private Sub AutoSaveLayoutFile(ByVal BelrenoLayoutFileName As String)

        Try
            SetIsBusyFlag(True)   'Isbusyflag
            Dim zip As New aZipArchive
            zip.CreateZipArchive(BelrenoLayoutFileName)
            LayoutFileWriter.SetAFile(GetLayoutFileFromZipFile(BelrenoLayoutFileName))
            LayoutFileWriter.OpenXmFile()
            ' SaveLayoutFile logs its own exceptions instead of rethrowing, so this method goes on
            ' to close and archive whatever was written.
            SaveLayoutFile()
            LayoutFileWriter.CloseXmlFile()
            SetIsBusyFlag(True)
            zip.AddFileToZipArchive(GetLayoutFileFromZipFile(BelrenoLayoutFileName))
            DeleteLayoutFile(BelrenoLayoutFileName)
            DisplayLayoutFileLatestSavedDate(BelrenoLayoutFileName)
            SetIsBusyFlag(False)
        Catch ex As Exception
            SetIsBusyFlag(False)
            LogException(ex, False)
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Writes a header with the file version, the current product version stored under
    ''' cAllowedMinBelrenoVersion, and the window count. It then has each window save its state
    ''' under a number counted from 1 in ObsWins order. The count written first equals the number of
    ''' SaveState calls, unless a window throws.
    ''' </summary>
    Private Sub SaveLayoutFile()
        Try
            LayoutFileWriter.WriteStartNode(cCurrentFileVersion)
            LayoutFileWriter.WriteXmValue(cAllowedMinBelrenoVersion, BelrenoProductVersion)
            LayoutFileWriter.WriteXmValue(cNumObsWins, ObsWins.Count)
            Dim ObsWinNumber As Int16 = 1
            For Each CurrObsWin As ObsWindow In ObsWins
                SetIsBusyFlag(True)
                CurrObsWin.SaveState(ObsWinNumber)
                ObsWinNumber += 1
            Next 'CurrObsWin
            LayoutFileWriter.WriteEndNode()
        Catch ex As Exception
            SetIsBusyFlag(False)
            LogException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the main caption from the title constant and version, adds a suffix when TM is set,
    ''' then a dash and the layout path. An empty path leaves out the dash part, and a null path
    ''' throws and leaves the caption unchanged.
    ''' </summary>
    Private Sub DisplayLayoutFileLatestSavedDate(ByVal belrenoLayoutFile As String)
        Try
            Dim WindowTitle As String = cSRTBDialog2 & BelrenoVersionNumber
            If TM Then WindowTitle &= cmtTelescopeManager
            If belrenoLayoutFile.Length > 0 Then
                Text = WindowTitle & cmtDash & belrenoLayoutFile
            Else
                Text = WindowTitle
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick several files at once. For each file it updates the MRU list, the
    ''' remembered layout and import paths and the filter index, then queues the file for import.
    ''' After the loop the remembered paths point to the last file in FileNames.
    ''' </summary>
    Private Sub LoadBelrenoPernFile2()
        Try
            Dim openFileDialog1 As New OpenFileDialog()
            openFileDialog1.Filter = FileFilterAllSupportedFilesLoadFiles
            openFileDialog1.RestoreDirectory = True
            If PM.MainLevel.LatestBelrenoLayoutFile = Nothing Then
                openFileDialog1.InitialDirectory = DocumentsFolder
            Else
                openFileDialog1.InitialDirectory = GetFilePath(PM.MainLevel.LatestBelrenoLayoutFile)
            End If
            openFileDialog1.FilterIndex = PM.MainLevel.OFDFilterIndex
            openFileDialog1.Multiselect = True
            If openFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim selectedFiles() As String = openFileDialog1.FileNames
                For Each file In selectedFiles
                    MRUFileList.AddFile(file)
                    PM.MainLevel.LatestBelrenoLayoutFile = file
                    PM.AddObsSet.LatestImportFile = file
                    PM.MainLevel.OFDFilterIndex = openFileDialog1.FilterIndex
                    ' Every selected file gets the file type derived from the one filter index,
                    ' whatever its own extension.
                    AddFilesToImportList(PM.MainLevel.LatestBelrenoLayoutFile, ConvertFilterIndexToBelrenoSupportedFile(openFileDialog1.FilterIndex))
                Next
            End If
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

End Class
