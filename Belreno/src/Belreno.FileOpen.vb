' Opens a file the user picked, works out its format (trying the caller's hint first), and passes
' it to the reader for that format. After a successful read it refreshes the menus and adds the
' file to the recently-used list. Version 3 layout files are XML and may be zipped; they are read
' one section at a time through the shared LayoutFileReader, which rebuilds each observation
' window and its side panels from saved positions. Because every ReadProperty reads from whatever
' section MoveToSection last selected, each section must be selected before its properties are
' read.
Imports System.Globalization
Imports System.Threading

Partial Public Class Belreno
    Inherits Form

    ''' <summary>
    ''' Container of components; Dispose releases it when disposing is True.
    ''' </summary>
    Private yrw As System.ComponentModel.IContainer

#Region " General file open handling "

    ''' <summary>
    ''' Maps the numeric codes 1 to 13 onto BelrenoFileType members in a fixed order. For example,
    ''' code 4 gives cBelreno2File and code 13 gives cUnknown.
    ''' </summary>
    Private Function FileTypeFromCode(Code As Short) As BelrenoFileType

        Select Case Code
            Case 1 : Return BelrenoFileType.cBelreno3File
            Case 2 : Return BelrenoFileType.cLPAAVSOFile
            Case 3 : Return BelrenoFileType.cLPCBAFile
            Case 4 : Return BelrenoFileType.cBelreno2File
            Case 5 : Return BelrenoFileType.cASAS
            Case 6 : Return BelrenoFileType.cASASSN
            Case 7 : Return BelrenoFileType.cAAVSOeff
            Case 8 : Return BelrenoFileType.cAAVSOaid
            Case 9 : Return BelrenoFileType.cAIP4Win2
            Case 10 : Return BelrenoFileType.cDASCH
            Case 11 : Return BelrenoFileType.cALCDEF
            Case 12 : Return BelrenoFileType.cTxt
            Case 13 : Return BelrenoFileType.cUnknown
        End Select
    End Function

    ''' <summary>
    ''' Only the hinted format is checked first, and a pass returns the hint at once without trying
    ''' any other check. A hint of cTxt or cUnknown always goes on to the full search, which tries
    ''' each format in a fixed order and returns the first match, so the order decides the result
    ''' when a file passes more than one check. Any exception gives cUnknown.
    ''' </summary>
    Public Function DetectFileType(File As String, Optional FileTypeHint As BelrenoFileType = BelrenoFileType.cUnknown) As BelrenoFileType
        Try
            Dim IsCorrect As Boolean = False
            Select Case FileTypeHint
                Case BelrenoFileType.cBelreno3File : IsCorrect = IsBelreno3LayoutFile(File)
                ' cLPAAVSOFile and cAAVSOeff share one check, so a cAAVSOeff hint that passes
                ' comes back as cAAVSOeff rather than cLPAAVSOFile.
                Case BelrenoFileType.cLPAAVSOFile, BelrenoFileType.cAAVSOeff : IsCorrect = IsItLesveP_AAVSO_FileFormat(File)
                Case BelrenoFileType.cLPCBAFile : IsCorrect = IsLesveP_ZALVONORFile(File)
                Case BelrenoFileType.cBelreno2File : IsCorrect = BelrenoBinary_IsAFormerBelrenoLayoutFile(File)
                Case BelrenoFileType.cASAS : IsCorrect = IsASASFile(File)
                Case BelrenoFileType.cASASSN : IsCorrect = IsASASSNFile(File)
                Case BelrenoFileType.cAAVSOaid : IsCorrect = IsAAVSOaidFile(File)
                Case BelrenoFileType.cAIP4Win2 : IsCorrect = IsItLesveP_AAVSO_FileFormat(File)
                Case BelrenoFileType.cDASCH : IsCorrect = IsDASCHFile(File)
                Case BelrenoFileType.cALCDEF : IsCorrect = IsALCDEFFile(File)
                Case BelrenoFileType.cTxt : IsCorrect = False
                Case Else : IsCorrect = False
            End Select
            If IsCorrect = True Then Return FileTypeHint
            ' The full search opens the file once for each format, so the wait cursor is shown
            ' while it runs.
            set_wait_cursor(True)
            If IsBelreno3LayoutFile(File) Then Return BelrenoFileType.cBelreno3File
            If IsItLesveP_AAVSO_FileFormat(File) Then Return BelrenoFileType.cLPAAVSOFile
            If IsLesveP_ZALVONORFile(File) Then Return BelrenoFileType.cLPCBAFile
            If BelrenoBinary_IsAFormerBelrenoLayoutFile(File) Then Return BelrenoFileType.cBelreno2File
            If IsASASFile(File) Then Return BelrenoFileType.cASAS
            If IsASASSNFile(File) Then Return BelrenoFileType.cASASSN
            If IsAAVSOaidFile(File) Then Return BelrenoFileType.cAAVSOaid
            If IsItLesveP_AAVSO_FileFormat(File) Then Return BelrenoFileType.cAIP4Win2
            If IsDASCHFile(File) Then Return BelrenoFileType.cDASCH
            If IsALCDEFFile(File) Then Return BelrenoFileType.cALCDEF
            set_wait_cursor(False)
            Return BelrenoFileType.cUnknown

        Catch ex As Exception
            Return BelrenoFileType.cUnknown
        End Try
    End Function

    ''' <summary>
    ''' FileTypeCode is cast straight to BelrenoFileType to serve as the detection hint; it does not
    ''' go through FileTypeFromCode. A missing file shows a message and returns before anything is
    ''' recorded.
    ''' </summary>
    Private Sub OpenLayoutFile(FileName As String, FileTypeCode As Short)
        Try
            If Not FileIO.FileSystem.FileExists(FileName) Then
                MsgBox(d.nic, MsgBoxStyle.Critical, d.nie)
                Exit Sub
            End If
            set_wait_cursor(True)
            ' Stored before the reader runs, and the recently-used list is later given this
            ' property rather than FileName.
            PM.MainLevel.LatestBelrenoLayoutFile = FileName
            ' The detected type, not the hint, chooses the reader, so a wrong hint is corrected
            ' here by the full search.
            Select Case DetectFileType(FileName, CType(FileTypeCode, BelrenoFileType))
                Case BelrenoFileType.cBelreno3File : OpenBelreno3File(FileName)
                ' Both extended AAVSO types are read by the same routine, the one also used for
                ' cAIP4Win2.
                Case BelrenoFileType.cLPAAVSOFile, BelrenoFileType.cAAVSOeff : Read_AAVSOExtendedFileFormat(FileName)
                Case BelrenoFileType.cLPCBAFile : ImportLesveP_ZALVONORLightCurve(FileName)
                Case BelrenoFileType.cBelreno2File : BelrenoBinary_OpenAsBelrenoOneDotThreePointSevenLayoutFile(FileName)
                Case BelrenoFileType.cASAS : ConvertASASFileToDataObjects(FileName, Nothing)
                Case BelrenoFileType.cASASSN : OpenASASSNFile(FileName)
                Case BelrenoFileType.cAAVSOaid : OpenAAVSOaidFile(FileName)
                Case BelrenoFileType.cAIP4Win2 : Read_AAVSOExtendedFileFormat(FileName)
                Case BelrenoFileType.cDASCH : OpenDASCHFile(FileName)
                Case BelrenoFileType.cALCDEF : OpenALCDEFFile(FileName, Nothing)
                ' Exiting here means MRUFileList.AddFile is never called for an unreadable file.
                Case BelrenoFileType.cUnknown
                    MsgBox(d.nig, , d.nii)
                    set_wait_cursor(False)
                    Exit Sub
            End Select
            ' The new windows were activated, and the menus set, before their data were added.
            UpdateMainMenuItemsAndMainToolStripItemsVisibility()

            MRUFileList.AddFile(PM.MainLevel.LatestBelrenoLayoutFile) ' 20220918 make it possible to automatically open this layout file upon next program run.
            set_wait_cursor(False)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Belreno file version 3"

    ''' <summary>
    ''' A zipped layout is extracted first and the extracted path is read. DeleteLayoutFile is then
    ''' called with the name passed in. Errors are logged without showing a message box.
    ''' </summary>
    Private Sub OpenBelreno3File(FileName As String)
        Try
            set_wait_cursor(True)
            If IsZippedLayoutFile(FileName) Then
                ReadBelreno3File(ExtractLayoutFileFromZipFile(FileName))
                DeleteLayoutFile(FileName)
            Else
                ReadBelreno3File(FileName)
            End If
            set_wait_cursor(False)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The root section has to be selected before ReadObsWindows moves into the version and window
    ''' sections.
    ''' </summary>
    Private Sub ReadBelreno3File(FileName As String)
        Try
            LayoutFileReader.OpenXmlFile(FileName)
            LayoutFileReader.MoveToSection(gNodeRoot)

            ' CShort and CDbl in ReadObsWindows use the thread's current culture. Setting it to
            ' CultureUsed here makes the saved numbers parse the same way they were written.
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(CultureUsed)
            ReadObsWindows()
            LayoutFileReader.CloseXmlFile()

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the saved version and the window count, then rebuilds windows 1 to N in order. For
    ''' example, window 3 is read from the section named ObsWindow.WinString &amp; "3". Each window
    ''' is created, gets its saved layout, and has its chart drawn before its side forms are
    ''' restored.
    ''' </summary>
    Private Sub ReadObsWindows()
        Try
            set_wait_cursor(True)
            LayoutFileReader.MoveToSection(cCurrentFileVersion)
            BelrenoFile_CreatedWithVersion = LayoutFileReader.ReadProperty(cAllowedMinBelrenoVersion)

            Dim ObsWin As ObsWindow
            ' A count of 0 skips the loop, so no windows are created.
            Dim NbrObsWindows As Integer = CShort(LayoutFileReader.ReadProperty(cNumObsWins))
            For ObsNbr As Integer = 1 To NbrObsWindows
                set_wait_cursor(True)
                LayoutFileReader.MoveToSection(ObsWindow.WinString & CStr(ObsNbr))
                ObsWin = CreateNewObsWin(True, False)
                set_wait_cursor(True)
                ObsWin.ReadAndSetWin_Layout()
                set_wait_cursor(True)
                Dim ObsForm As ObsWindowForm = ObsWin.ObsWinForm
                If ObsWin.HasParentObsWin() Then
                    ObsForm.Text &= ObsWin.GetParentProperties()
                End If
                ObsForm.ApplyGridSettings()
                ObsForm.DrawChart(False)
                set_wait_cursor(True)
                ' The saved left position is set after the chart is drawn.
                ObsForm.Left = ObsForm.ObsWinFormLeft

                ' reopen Display panel (previously open) with Display panel position restored
                If ObsForm.AAVSOBandsFormVisible AndAlso ObsWin.IsAAVSOLightCurve = True Then
                    ObsForm.AAVSOBandsForm.ShowAgain()
                    ObsForm.AAVSOBandsForm.Left = ObsForm.AAVSOBandsForm_DeferredLeft
                    ObsForm.AAVSOBandsForm.Top = ObsForm.AAVSOBandsForm_DeferredTop
                End If
                ' The Contributors form is created whenever the skip flag is off, even if it was
                ' hidden, so its checkbox states and visible-observation total can be restored.
                ' Its Top is set here, but its Left is set only further down, and only if it stays
                ' open.
                If ObsWin.IsAAVSOLightCurve = True AndAlso Not ObsForm.AAVSOSkipContributorsFormCreationUponOpenLayout Then
                    ObsForm.AAVSOContributorsForm.Form_Show(ObsForm, True)
                    ObsForm.AAVSOContributorsForm.Top = ObsForm.AAVSOContributorsForm_DeferredTop
                    ObsForm.AAVSOContributorsForm.SetCheckBoxValues(ObsForm.AAVSOContributorsForm_DeferredShowCheckBoxes, False)
                    ObsForm.AAVSOContributorsForm.SetCheckBoxValues(ObsForm.AAVSOContributorsForm_DeferredHighlightCheckBoxes, True)
                    ObsForm.AAVSOContributorsForm.Form_Update()
                    ObsForm.AAVSOContributorsForm.TotalNbrVisibleObs = ObsForm.AAVSOContributorsForm_DeferredTotalVisibleObs
                    ObsForm.AAVSOContributorsForm.TotalNbrObs_Lbl.Text = AAVSOContributorsForm.cTotalObsLabel & CStr(ObsForm.AAVSOContributorsForm_DeferredTotalVisibleObs)
                End If
                'reclose Contributors form (if needed)
                If ObsWin.IsAAVSOLightCurve = True Then
                    If ObsForm.AAVSOSkipContributorsFormCreationUponOpenLayout = False Then
                        ' A form that was hidden when saved is closed again right after being
                        ' filled in.
                        If Not ObsForm.AAVSOContributorsForm_DeferredVisible Then
                            ObsForm.AAVSOContributorsForm.Close()
                        Else
                            ObsForm.AAVSOContributorsForm.Left = ObsForm.AAVSOContributorsForm_DeferredLeft
                        End If
                    End If
                End If
                If ObsForm.StickyNoteFormVisible Then
                    ' A new StickyNote is created each time; it is not reused from an earlier
                    ' window.
                    ObsForm.StickyNoteForm = New StickyNote
                    ObsForm.StickyNoteForm.ShowForm(ObsForm)
                    ObsForm.StickyNoteForm.Show()
                End If
                ' Layouts with no version, or with a version below 3.0003 (for example "3.0002"),
                ' have their error-bar scaling converted. CDbl parses the version using the
                ' culture set in ReadBelreno3File.
                If BelrenoFile_CreatedWithVersion.Length = 0 OrElse CDbl(BelrenoFile_CreatedWithVersion) < 3.0003 Then ObsForm.RescaleErrorBarsOfOldLayout() ' set scaling of the Y error bars (from Min to Max) for all graphs in layout file
                ' Lets each window paint and handle pending messages before the next one is built.
                Application.DoEvents()
            Next ObsNbr
            set_wait_cursor(False)
        Catch ex1 As Exception
            set_wait_cursor(False)
            LogException(ex1, False)
        End Try
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the container
        ' throws.
        Try
            If disposing AndAlso yrw IsNot Nothing Then yrw.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
