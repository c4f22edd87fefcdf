Option Compare Text

Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Web
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net.Security
Imports System.IO
Imports System.Security.Cryptography.X509Certificates


Partial Public Class Belreno
    Inherits Form

    '--------------------------------------------------------------
    'All component events: these functions handle all events propagated by any Menu/ToolStrip/Button in the ObsWindowForm.
    'that are part of the ContextMenuStrip.
    '--------------------------------------------------------------
    Private Sub RightClick_CleanLPReportFiles_Click(sender As Object, e As EventArgs) Handles RightClick_CleanLPReportFiles.Click

        ' Every handler here wraps its work in a Try with an empty Catch, so a failed cast or call
        ' ends the action without telling the user.
        Try

            'Retrieve a reference to the ContextMenuStrip container and from that cast the reference to the ObsWindowForm.
            'This workflow allows distinguish the actual window from where the right-click event was triggered.
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            ' SourceControl is the control that opened the shared menu. If it is not an
            ' ObsWindowForm, DirectCast throws and the empty Catch ends the handler without any
            ' message.
            Dim ObsWinForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

            'Launch the Clean LP report file form
            ObsWinForm.CleanLPReportFileForm = New CleanLPReportFileForm()
            ' The visible flag is set before Initialize_Form runs, the same order used for the
            ' export panels.
            ObsWinForm.CleanLPReportFileFormVisible = True
            ObsWinForm.CleanLPReportFileForm.Initialize_Form(ObsWinForm)
            ObsWinForm.CleanLPReportFileForm.Show()
            ' This panel is centred on its window, while the other panels in this file are placed
            ' at the top right.
            SetWindowPlacement(ObsWinForm, ObsWinForm.CleanLPReportFileForm, eWindowPlacementMethod.cCenteredPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_Properties_Click(sender As Object, e As EventArgs) Handles RightClick_Properties.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered

            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            'Launch the proper Properties Form at the right click event enclosing window
            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

                ' An already open properties panel is reused, so repeated menu clicks never stack
                ' several panels on one window.
                If TargetForm.ObsWinPropertiesFormVisible Then
                    TargetForm.ObsWinPropertiesForm.BringToFront()
                    Exit Sub
                End If
                TargetForm.ObsWinPropertiesForm = New ObsWinPropertiesForm()
                TargetForm.ObsWinPropertiesForm.InitializeForm(TargetForm)
                TargetForm.ObsWinPropertiesForm.Show()
                SetWindowPlacement(TargetForm, TargetForm.ObsWinPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPerWindowForm).ToUpper Then
                Dim TargetForm As PerWindowForm = DirectCast(cms.SourceControl, PerWindowForm)

                If TargetForm.PerWinPropertiesFormVisible Then
                    TargetForm.PerWinPropertiesForm.BringToFront()
                    Exit Sub
                End If
                TargetForm.PerWinPropertiesForm = New PerWinPropertiesForm()
                TargetForm.PerWinPropertiesForm.Initialize_Form(TargetForm)
                TargetForm.PerWinPropertiesForm.Show()
                SetWindowPlacement(TargetForm, TargetForm.PerWinPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPhaseWindowForm).ToUpper Then
                Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)

                If TargetForm.PhaseWinPropertiesFormVisible Then
                    TargetForm.PhaseWinPropertiesForm.BringToFront()
                    Exit Sub
                End If
                TargetForm.PhaseWinPropertiesForm = New PhaseWinPropertiesForm()
                TargetForm.PhaseWinPropertiesForm.InitAfterLoading(TargetForm)
                TargetForm.PhaseWinPropertiesForm.Show()
                SetWindowPlacement(TargetForm, TargetForm.PhaseWinPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Scroll buttons exist only on observation windows; clicks from other windows fall through and
    ''' do nothing.
    ''' </summary>
    Private Sub RightClick_ScrollButtons_Click(sender As Object, e As EventArgs) Handles RightClick_ScrollButtons.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

                ' Only the first four characters of the shared menu item's label are compared, and
                ' Option Compare Text makes the match ignore case. The label decides the
                ' direction: a match shows the scroll controls, anything else hides them.
                If Strings.Left(RightClick_ScrollButtons.Text, 4) = LPCUIMenuOptions(eContextMenuOptions.cContext_ShowScrollButtons) Then
                    TargetForm.SetScrollButtonVisibility(True)
                    TargetForm.ScrollButtonsVisible = True
                Else
                    TargetForm.SetScrollButtonVisibility(False)
                    TargetForm.ScrollButtonsVisible = False
                End If
            Else
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_CopyImageToClipboard_Click(sender As Object, e As EventArgs) Handles RightClick_CopyImageToClipboard.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            ' The DirectCast type picks the overload. Observation and phase windows share the name
            ' Copy_Image_To_Clipboard, while periodogram windows use the WIN_ variant.
            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Copy_Image_To_Clipboard(DirectCast(cms.SourceControl, ObsWindowForm))

            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPerWindowForm).ToUpper Then
                WIN_Copy_Image_To_Clipboard(DirectCast(cms.SourceControl, PerWindowForm))
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPhaseWindowForm).ToUpper Then
                Copy_Image_To_Clipboard(DirectCast(cms.SourceControl, PhaseWindowForm))
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_SinglePhase_Click(sender As Object, e As EventArgs) Handles RightClick_SinglePhase.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            ' There is no name check here: this item is only handled for phase windows, and any
            ' other source fails the cast and is ignored.
            Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)
            ' The menu clicks the window's own toolbar button, so the menu and the toolbar run the
            ' same code path.
            TargetForm.SinglePhaseViewToolStripButton.PerformClick()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_DoublePhase_Click(sender As Object, e As EventArgs) Handles RightClick_DoublePhase.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)
            ' Same as single phase: the toolbar button does the work, keeping menu and toolbar
            ' behaviour identical.
            TargetForm.DoublePhaseViewToolStripButton.PerformClick()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ShowHideEEBLSfit_Click(sender As Object, e As EventArgs) Handles RightClick_ShowHideEEBLSfit.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)
            TargetForm.ShowHideEEBLSfit()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_SetEpoch_Click(sender As Object, e As EventArgs) Handles RightClick_SetEpoch.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)
            TargetForm.CopyEpochToClipboard()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ExportMeanCurveToFile_Click(sender As Object, e As EventArgs) Handles RightClick_ExportMeanCurveToFile.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            Dim TargetForm As PhaseWindowForm = DirectCast(cms.SourceControl, PhaseWindowForm)
            TargetForm.ExportMeanCurvePoints()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Takes the window's image as a bitmap, places it on the clipboard, frees it, then confirms
    ''' with a message box.
    ''' </summary>
    Private Sub Copy_Image_To_Clipboard(ByVal obsWinForm As ObsWindowForm)

        Try
            Dim BMP As Bitmap
            BMP = obsWinForm.GetObsWinDataBitmap
            ' Passing True leaves the image on the clipboard after the application exits. The data
            ' is handed over before Dispose runs, so freeing the bitmap on the next line does not
            ' empty the clipboard.
            System.Windows.Forms.Clipboard.SetDataObject(BMP, True)
            BMP.Dispose()
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_ObsWindowImageCopiedToClipboard))

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub WIN_Copy_Image_To_Clipboard(ByVal WinForm As PerWindowForm)

        Try
            Dim BMP As Bitmap
            BMP = WinForm.CopyPerWindowImagetoBMP
            System.Windows.Forms.Clipboard.SetDataObject(BMP, True)
            BMP.Dispose()
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_WindowImageCopiedToClipboard))

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub WWZ_Copy_Image_To_Clipboard(ByVal WinForm As WWZPerWindowForm)

        Try
            ' This window type copies its image through its own menu item rather than a bitmap
            ' returned here.
            WinForm.CopyImageToClipboardToolStripMenuItem.PerformClick()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Copy_Image_To_Clipboard(ByVal phaseWinForm As PhaseWindowForm)

        Try
            Dim BMP As Bitmap
            BMP = phaseWinForm.CopyChartAndLabelsToBmp
            System.Windows.Forms.Clipboard.SetDataObject(BMP, True)
            BMP.Dispose()
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_PlotImageCopiedToClipboard))

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub RightClick_AAVSOBandSelector_Click(sender As Object, e As EventArgs) Handles RightClick_AAVSOBandSelector.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

                'If form visible then shuts it off
                TargetForm.AAVSOBandsForm.Show_Hide_Bands_Selector()

            Else
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_DaschShowHideObs_Click(sender As Object, e As EventArgs) Handles RightClick_DaschShowHideObs.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

                ' A new selector instance replaces the reference on every click; there is no check
                ' for one already open.
                TargetForm.DaschAflagsSelectorForm = New DASCH_ShowHideObsForm
                TargetForm.DaschAflagsSelectorForm.Initialize_Form(TargetForm)
                TargetForm.DaschAflagsSelectorForm.Show()
                TargetForm.DaschAflagsSelectorFormVisible = True
                SetWindowPlacement(TargetForm, TargetForm.DaschAflagsSelectorForm, eWindowPlacementMethod.cTopRightPlacement)

            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ConvertFromAAVSOtoRegularObsWin_Click(sender As Object, e As EventArgs) Handles RightClick_ConvertFromAAVSOtoRegularObsWin.Click

        Try
            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim ObsWinForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

            Dim choice As MsgBoxResult
            ' The wording of the confirmation depends on whether the window holds an AAVSO or a
            ' DASCH light curve.
            If ObsWinForm.ParentObsWin.IsAAVSOLightCurve = True Then
                choice = MsgBox(LPCMsgBoxText(eMsgBoxText.cText_AAVSO_ConverctToRegularObsWin),
                                        MsgBoxStyle.YesNo Or MsgBoxStyle.Critical,
                                        LPCMsgBoxText(eMsgBoxText.cText_AAVSO_ConvertToRegularObsWin1))
            Else
                choice = MsgBox(LPCMsgBoxText(eMsgBoxText.cText_DASCH_ConverctToRegularObsWin),
                                        MsgBoxStyle.YesNo Or MsgBoxStyle.Critical,
                                        LPCMsgBoxText(eMsgBoxText.cText_DASCH_AAVSO_ConvertToRegularObsWin1))
            End If

            ' Only an explicit No cancels. Yes, the only other answer a YesNo box returns, goes
            ' ahead with the conversion.
            If choice = MsgBoxResult.No Then Exit Sub

            ' Clearing the light-curve flag is the conversion itself; no observations are copied
            ' or reloaded here. A window without the AAVSO flag is treated as DASCH, matching the
            ' message chosen above.
            If ObsWinForm.ParentObsWin.IsAAVSOLightCurve = True Then
                ObsWinForm.ParentObsWin.IsAAVSOLightCurve = False
            Else
                ObsWinForm.ParentObsWin.IsDASCHLightCurve = False
            End If
            ' Once the flag is cleared, the toolbar is reset and the filter setting is run again.
            ObsWinForm.Reset_ObsWin_MainMenu_ToolBar_Buttons()
            ObsWinForm.Set_And_Execute_FiletterSetting(False)
            MsgBox(LPCMsgBoxText(eMsgBoxText.cText_DASCH_AAVSO_RegularObsWin2), MsgBoxStyle.OkOnly, LPCMsgBoxText(eMsgBoxText.cText_DASCH_AAVSO_RegularObsWin1))


        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ASASApertureGradeSelector_Click(sender As Object, e As EventArgs) Handles RightClick_ASASApertureGradeSelector.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

            ' As with the DASCH selector, every click builds a new panel and overwrites the
            ' reference.
            TargetForm.ASASApertureColorGradeForm = New ASASApertureGradeForm
            TargetForm.ASASApertureColorGradeForm.Initialize_Form(TargetForm)
            TargetForm.ASASApertureColorGradeForm.Show()
            TargetForm.ASASApertureColorGradeFormVisible = True
            SetWindowPlacement(TargetForm, TargetForm.ASASApertureColorGradeForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ExportDataToFile_Click(sender As Object, e As EventArgs) Handles RightClick_ExportDataToFile.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Export_Data_To_File(DirectCast(cms.SourceControl, ObsWindowForm))

            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPerWindowForm).ToUpper Then
                WIN_Export_Data_To_File(DirectCast(cms.SourceControl, PerWindowForm))
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPhaseWindowForm).ToUpper Then
                Export_Data_To_File(DirectCast(cms.SourceControl, PhaseWindowForm))
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Export_Data_To_File(ByVal obsWinForm As ObsWindowForm)

        Try
            ' Unlike the clipboard variant, this does not check for an open export panel. A new
            ' instance always replaces the reference.
            obsWinForm.ExportToFileForm = New ObsWinExportObsForm()
            obsWinForm.ExportToFileFormVisible = True
            obsWinForm.ExportToFileForm.Initialize_Form(obsWinForm, False)
            obsWinForm.ExportToFileForm.Show()
            ' Passing False puts the shared export panel into file mode. The mode is set after
            ' Initialize_Form and Show.
            obsWinForm.ExportToFileForm.Set_CopyToClipboard_Mode(False)
            SetWindowPlacement(obsWinForm, obsWinForm.ExportToFileForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub WIN_Export_Data_To_File(ByVal winForm As PerWindowForm)

        Try
            winForm.ExportForm = New PerWinExportForm()
            winForm.ExportFormVisible = True
            winForm.ExportForm.LoadData(winForm)
            winForm.ExportForm.Show()
            SetWindowPlacement(winForm, winForm.ExportForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Export_Data_To_File(ByVal phaseWinForm As PhaseWindowForm)

        Try
            ' The phase window reuses the periodogram export panel class, initialized with the
            ' phase window.
            phaseWinForm.ExportForm = New PerWinExportForm()
            phaseWinForm.ExportFormVisible = True
            phaseWinForm.ExportForm.LoadData(phaseWinForm)
            phaseWinForm.ExportForm.Show()
            SetWindowPlacement(phaseWinForm, phaseWinForm.ExportForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_CopyDataToClipboard_Click(sender As Object, e As EventArgs) Handles RightClick_CopyDataToClipboard.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Copy_Data_To_Clipboard(DirectCast(cms.SourceControl, ObsWindowForm))

            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPerWindowForm).ToUpper Then
                WIN_Copy_Data_To_Clipboard(DirectCast(cms.SourceControl, PerWindowForm))
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPhaseWindowForm).ToUpper Then
                Copy_Data_To_Clipboard(DirectCast(cms.SourceControl, PhaseWindowForm))
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_CopyImageToPngFile_Click(sender As Object, e As EventArgs) Handles RightClick_CopyImageToPngFile.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Copy_Image_To_File(DirectCast(cms.SourceControl, ObsWindowForm))

            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPerWindowForm).ToUpper Then
                WIN_Copy_Image_To_File(DirectCast(cms.SourceControl, PerWindowForm))
            ElseIf SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cPhaseWindowForm).ToUpper Then
                Copy_Image_To_File(DirectCast(cms.SourceControl, PhaseWindowForm))
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Copy_Data_To_Clipboard(ByVal obsWinForm As ObsWindowForm)

        Try
            ' While the copy-to-clipboard panel is marked visible, it is brought forward instead
            ' of being created a second time.
            If obsWinForm.CopyToClipboardFormVisible Then
                obsWinForm.CopyToClipboardForm.BringToFront()
                Exit Sub
            End If
            ' This is the same panel class used for export to file, kept in a separate field. The
            ' two can be open together and differ only in the mode set after Show.
            obsWinForm.CopyToClipboardForm = New ObsWinExportObsForm()
            obsWinForm.CopyToClipboardFormVisible = True
            obsWinForm.CopyToClipboardForm.Initialize_Form(obsWinForm, False)
            obsWinForm.CopyToClipboardForm.Show()
            obsWinForm.CopyToClipboardForm.Set_CopyToClipboard_Mode(True)
            SetWindowPlacement(obsWinForm, obsWinForm.CopyToClipboardForm, eWindowPlacementMethod.cTopRightPlacement)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a target file, remembers its path, then saves the observation window image there.
    ''' </summary>
    Private Sub Copy_Image_To_File(ByVal obsWinForm As ObsWindowForm)

        Try
            Dim BMP As Bitmap
            Dim dialog As New SaveFileDialog()

            dialog.Title = LPCExportImageFileSelectFileText

            dialog.Filter = LPCExportImageFileFilterText

            ' RestoreDirectory puts the process current directory back after the dialog closes, so
            ' a folder change in the dialog does not affect relative paths used elsewhere.
            dialog.RestoreDirectory = True

            ' All three image save dialogs share ExportObsFilePath. The folder last used by any of
            ' them becomes the starting folder of the next, and an empty path falls back to
            ' DocumentsFolder.
            If PM.ExportForm.ExportObsFilePath = "" Then
                dialog.InitialDirectory = DocumentsFolder
            Else
                dialog.InitialDirectory = NormalizeFolderPath(GetFilePath(PM.ExportForm.ExportObsFilePath))
            End If

            Dim result As DialogResult = dialog.ShowDialog()
            If result = DialogResult.OK Then

                'Retrieve and save the user file selection for future runs
                PM.ExportForm.ExportObsFilePath = dialog.FileName

                ' The chosen path is stored before the bitmap is made, so it is remembered even if
                ' saving fails.
                BMP = obsWinForm.GetObsWinDataBitmap

                ' The file is always written as PNG, whatever extension the user typed.
                Try
                    BMP.Save(dialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                Finally
                    BMP.Dispose()
                End Try
                MsgBox(LPCMsgBoxText(eMsgBoxText.cText_ImageSavedToFile))

            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub WIN_Copy_Image_To_File(ByVal winForm As PerWindowForm)

        Try
            Dim BMP As Bitmap
            Dim dialog As New SaveFileDialog()

            dialog.Title = LPCExportWindowImageFileSelectFileText

            dialog.Filter = LPCExportWindowImageFileFilterText

            dialog.RestoreDirectory = True

            If PM.ExportForm.ExportObsFilePath = "" Then
                dialog.InitialDirectory = DocumentsFolder
            Else
                dialog.InitialDirectory = NormalizeFolderPath(GetFilePath(PM.ExportForm.ExportObsFilePath))
            End If

            Dim result As DialogResult = dialog.ShowDialog()
            If result = DialogResult.OK Then

                'Retrieve and save the user file selection for future runs
                PM.ExportForm.ExportObsFilePath = dialog.FileName

                BMP = winForm.CopyPerWindowImagetoBMP

                Try
                    BMP.Save(dialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                Finally
                    BMP.Dispose()
                End Try
                MsgBox(LPCMsgBoxText(eMsgBoxText.cText_WindowImageSavedToFile))

            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub Copy_Image_To_File(ByVal phaseWinForm As PhaseWindowForm)

        Try
            Dim BMP As Bitmap
            Dim dialog As New SaveFileDialog()

            dialog.Title = LPCExportPhaseImageFileSelectFileText

            dialog.Filter = LPCExportPhaseImageFileFilterText

            dialog.RestoreDirectory = True

            If PM.ExportForm.ExportObsFilePath = "" Then
                dialog.InitialDirectory = DocumentsFolder
            Else
                dialog.InitialDirectory = NormalizeFolderPath(GetFilePath(PM.ExportForm.ExportObsFilePath))
            End If

            Dim result As DialogResult = dialog.ShowDialog()
            If result = DialogResult.OK Then

                'Retrieve and save the user file selection for future runs
                PM.ExportForm.ExportObsFilePath = dialog.FileName

                BMP = phaseWinForm.CopyChartAndLabelsToBmp

                Try
                    BMP.Save(dialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                Finally
                    BMP.Dispose()
                End Try
                MsgBox(LPCMsgBoxText(eMsgBoxText.cText_PlotImageSavedToFile))

            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub WIN_Copy_Data_To_Clipboard(ByVal winForm As PerWindowForm)

        Try
            ' For periodogram windows the data goes to the clipboard through the parent window
            ' directly, and no panel is opened, unlike observation windows.
            winForm.ParentPerWin.Copy_Ascii_File_To_Text_Array()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Copy_Data_To_Clipboard(ByVal phaseWinForm As PhaseWindowForm)

        Try
            phaseWinForm.ParentPhaseWin.Copy_Ascii_File_To_Text_Array()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_AAVSOContributors_Click(sender As Object, e As EventArgs) Handles RightClick_AAVSOContributors.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)

            'Set the desired target window 
            Dim SourceControlName As String = cms.SourceControl.Name.ToUpper

            If SourceControlName = LPCWindowsNames(eLPChildWindowsNames.cObsWindowForm).ToUpper Then
                Dim TargetForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

                ' The contributors form is an existing instance held by the window and is not
                ' created here. It is shown first and positioned afterwards.
                TargetForm.AAVSOContributorsForm.Form_Show(TargetForm, False)
                SetWindowPlacement(TargetForm, TargetForm.AAVSOContributorsForm, eWindowPlacementMethod.cTopRightPlacement)
            Else
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RightClick_ImportFromObsWin_Click(sender As Object, e As EventArgs) Handles RightClick_ImportFromObsWin.Click

        Try

            'Retrieve a reference to the ContextMenuStrip container. This workflow allows distinguish the actual window from where the right-click event was triggered
            Dim cms As ContextMenuStrip = DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
            Dim ObsWinForm As ObsWindowForm = DirectCast(cms.SourceControl, ObsWindowForm)

            ' The submenu is rebuilt on every click, so it is cleared first to stop entries piling
            ' up. With no other observation windows it stays empty.
            RightClick_ImportFromObsWin.DropDownItems.Clear()
            For Each objObsWin As ObsWindow In Me.ObsWins
                'Do not list the ObsWin where the right click was triggereed
                If objObsWin.ObsWinForm.Text <> ObsWinForm.Text Then
                    ' Every entry is labelled with a window title and routed to one shared
                    ' handler, which receives the clicked item as sender.
                    RightClick_ImportFromObsWin.DropDownItems.Add(objObsWin.ObsWinForm.Text, Nothing, AddressOf ObsWinMenuItem_ActivateObsSet_Click)
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

End Class
