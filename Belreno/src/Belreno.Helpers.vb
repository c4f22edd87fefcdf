Imports System.Globalization
Imports System.IO
Imports Microsoft.Win32

' Members of the main form that its other parts call: start-up helpers, settings stored in the
' registry, layout-file helpers, child-window tests and the texts the main form shows.
Partial Public Class Belreno

#Region " Texts and names "

    ' Numbers written by the program use a dot as decimal mark.
    Public Const CultureUsed As String = "en-US"

    ' Registry value holding the path of the settings file (HKCU\Software\Belreno).
    Private Const SettingsFileHKEY_CURRENT_USER As String = "Belreno_Latest_SettingsFilePath"
    Private Const cRegistrySubKey As String = "Software" & ProgramSubFolder
    Private Const cMruListName As String = "Belreno"

    Private Const cchObsWindowWithPseudoName As String = ObsWindowFormName
    Private Const cMNIChangeSelectionActive As String = ObsWindowFormName
    Private Const cmtObsWin As String = "Light curve"
    Private Const cchDelAllObsSets As String = "Delete all observation sets of this window?"
    Private Const cchConfirm As String = "Confirm"
    Private Const mmmDeleteAllObservationsObsSet As String = "Delete all observations of this observation set?"
    Private Const nmmWarning As String = "Warning"
    Private Const mmmPaste As String = "Pasting these observations turns the AAVSO light curve into a regular light curve. Continue?"
    Private Const nmm As String = "Paste observations"

    ' Layout files: a zip archive (.pml) holding one XML layout document of the same base name.
    Private Const cPMLFileExtension As String = ".pml"
    Private Const pmlFileExtension As String = cPMLFileExtension
    Private Const cLayoutDocumentExtension As String = ".xml"
    Private Const cCurrentFileVersion As String = "BelrenoLayout"
    Private Const cAllowedMinBelrenoVersion As String = "AllowedMinBelrenoVersion"
    Private Const cNumObsWins As String = "NumObsWins"
    Private Const cmtLayoutFile As String = "The layout file "
    Private Const cmrExtensionIsNotPML As String = " has no .pml extension. Save it under this name anyway?"
    Private Const nmpCorrupt As String = "Layout file"
    Private Const FileFilterPMLFile As String = "Belreno layout (*.pml)|*.pml"
    ' After "all supported files", entry N of this filter is file type code N-1 (FileTypeFromCode).
    Private Const FileFilterAllSupportedFilesLoadFiles As String = "All supported files|*.pml;*.txt;*.csv;*.dat;*.tsv;*.bel|" &
        FileFilterPMLFile & "|LesveP AAVSO report (*.txt)|*.txt|LesveP CBA report (*.txt)|*.txt|Belreno 2 layout (*.*)|*.*|" &
        "ASAS-3 data (*.*)|*.*|ASAS-SN light curve (*.csv)|*.csv|AAVSO extended format (*.txt)|*.txt|AAVSO data download (*.txt;*.csv)|*.txt;*.csv|" &
        "AIP4Win 2 (*.txt)|*.txt|DASCH (*.tsv)|*.tsv|ALCDEF (*.txt)|*.txt|Text (*.txt)|*.txt|All files (*.*)|*.*"

    ' Window title.
    Private Const cSRTBDialog2 As String = "Belreno "
    Private Const cmtTelescopeManager As String = " (trial)"
    Private Const cmtDash As String = " - "

    ' Image export dialogs.
    Private Const LPCExportImageFileSelectFileText As String = "Save the light curve image"
    Private Const LPCExportWindowImageFileSelectFileText As String = "Save the window image"
    Private Const LPCExportPhaseImageFileSelectFileText As String = "Save the phase diagram image"
    Private Const LPCExportImageFileFilterText As String = "PNG image (*.png)|*.png"
    Private Const LPCExportWindowImageFileFilterText As String = LPCExportImageFileFilterText
    Private Const LPCExportPhaseImageFileFilterText As String = LPCExportImageFileFilterText

    ' Layout files handed over by another instance are named <BelrenoProcessGUID><32 characters>.pml
    ' and dropped in the sister program's documents folder.
    Private Const BelrenoProcessGUID As String = "b3e1f0c27a5d4e8f9c6b2a1d0e7f4c3b"
    Private ReadOnly PhoransoDocumentsFolder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Phoranso"

#End Region

#Region " State flags "

    Private IsBusyFlag As Boolean
    Private MdiLayoutInProgress As Boolean
    Public StopExecution As Boolean

    ''' <summary>Set around long layout work; the wait cursor follows the flag.</summary>
    Private Sub SetIsBusyFlag(Busy As Boolean)
        IsBusyFlag = Busy
        set_wait_cursor(Busy)
    End Sub

    ''' <summary>True while LayoutMdi rearranges the children.</summary>
    Private Sub SetMdiLayoutInProgress(InProgress As Boolean)
        MdiLayoutInProgress = InProgress
    End Sub

    Public Sub SetStopExecution(StopIt As Boolean)
        StopExecution = StopIt
    End Sub

    Public ReadOnly Property BelrenoVersionNumber As String
        Get
            Return BelrenoProductVersion.ToString(CultureInfo.InvariantCulture)
        End Get
    End Property

#End Region

#Region " Start and quit "

    ''' <summary>Stores a value under HKCU\Software\Belreno, where PersistentMemory.GetSettingValue reads it.</summary>
    Friend Sub SaveSetting(Key As String, Value As String)
        Try
            Using RegKey As RegistryKey = Registry.CurrentUser.CreateSubKey(cRegistrySubKey)
                RegKey.SetValue(Key, If(Value, ""))
            End Using
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Private Function DirectoryExists(Folder As String) As Boolean
        Return FileIO.FileSystem.DirectoryExists(Folder)
    End Function

    Private Function FileExists(FileName As String) As Boolean
        Return FileIO.FileSystem.FileExists(FileName)
    End Function

    Private Sub Sleep(Milliseconds As Integer)
        Threading.Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>The icon redrawn at the screen's DPI, for a cursor.</summary>
    Private Function ToScaledIcon(SourceIcon As Icon) As Icon
        Dim Side As Integer = ScaleIconSize(SourceIcon.Width)
        If Side = SourceIcon.Width Then Return SourceIcon
        Using Bmp As New Bitmap(SourceIcon.ToBitmap(), Side, Side)
            Return Icon.FromHandle(Bmp.GetHicon())
        End Using
    End Function

    ''' <summary>A cursor with its hot spot in the middle of the icon, read from the icon as a .cur stream (under Mono an icon handle is no cursor: X11 BadCursor).</summary>
    Private Function IconCursor(SourceIcon As Icon) As Cursor
        Using Ico As New IO.MemoryStream
            SourceIcon.Save(Ico)
            Dim Cur() As Byte = Ico.ToArray
            Cur(2) = 2 : Cur(10) = CByte(SourceIcon.Width \ 2) : Cur(11) = 0 : Cur(12) = CByte(SourceIcon.Height \ 2) : Cur(13) = 0
            Return New Cursor(New IO.MemoryStream(Cur))
        End Using
    End Function

    ''' <summary>Shows the shared right-click menu over Source. Every item reads the menu's SourceControl, which Mono's Show(Control, Point) leaves empty, so it is set first as Mono's own right click does (.NET sets it in Show).</summary>
    Public Sub ShowRightClickMenu(Source As Control, At As Point)
        GetType(ContextMenuStrip).GetMethod("SetSourceControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.Invoke(RightMouseClickPopUp_CMS, {Source})
        RightMouseClickPopUp_CMS.Show(Source, At)
    End Sub

    ''' <summary>The window title: program name, version, trial mark and the given layout file.</summary>
    Private Sub InitBoxes(LayoutFile As String)
        DisplayLayoutFileLatestSavedDate(LayoutFile)
    End Sub

    ''' <summary>Starts watching for layout files handed over by another instance.</summary>
    Private Sub CheckForRequests()
        InitiatePhoransoMonitorTimer()
    End Sub

    ''' <summary>A handed-over layout file is opened in this instance before it is deleted.</summary>
    Private Sub CreateMailSlotClient(LayoutFile As String)
        OpenLayoutFile(LayoutFile, BelrenoFileType.cBelreno3File)
    End Sub

    ''' <summary>Version for the update check: the executable's file version.</summary>
    Private Function GetFileFirstLineWithVersionInfo() As String
        Return FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion
    End Function

    ''' <summary>Closes the layout documents still open for reading or writing.</summary>
    Private Sub CloseCachingFiles()
        For Each Reader As XmReader In {LayoutFileReader, LayoutFileReader2}
            Try
                Reader.CloseXmlFile()
            Catch ex As Exception
            End Try
        Next
        For Each Writer As XmWriter In {LayoutFileWriter, LayoutFileWriter2}
            Try
                ' SetAFile sets the path and CloseXmlFile clears it, so only a writer still open has one.
                If Writer.TheStorageFile <> "" Then Writer.CloseXmlFile()
            Catch ex As Exception
            End Try
        Next
    End Sub

#End Region

#Region " Layout files "

    Private Sub OpenBelrenoLayoutFile(FileName As String, Command As CommandList)
        If Command = CommandList.LoadFileFromCommandLine Then MRUFileList.AddFile(FileName)
        OpenLayoutFile(FileName, BelrenoFileType.cUnknown)
    End Sub

    ''' <summary>Opens a file chosen in the Open dialog as the type of the filter it was chosen with.</summary>
    Private Sub AddFilesToImportList(FileName As String, FileType As BelrenoFileType)
        OpenLayoutFile(FileName, CShort(FileType))
    End Sub

    Private Function ConvertFilterIndexToBelrenoSupportedFile(FilterIndex As Integer) As BelrenoFileType
        If FilterIndex <= 1 OrElse FilterIndex > 14 Then Return BelrenoFileType.cUnknown
        Return FileTypeFromCode(CShort(FilterIndex - 1))
    End Function

    Private Function GetLayoutFileFromZipFile(ZipFileName As String) As String
        Return Path.ChangeExtension(ZipFileName, cLayoutDocumentExtension)
    End Function

    Private Sub DeleteLayoutFile(ZipFileName As String)
        Dim LayoutFile As String = GetLayoutFileFromZipFile(ZipFileName)
        If File.Exists(LayoutFile) Then File.Delete(LayoutFile)
    End Sub

    Private Function IsZippedLayoutFile(FileName As String) As Boolean
        Return New aZipArchive().TestForZipArchive(FileName)
    End Function

    ''' <summary>Extracts the layout document next to the archive and returns its path.</summary>
    Private Function ExtractLayoutFileFromZipFile(ZipFileName As String) As String
        Dim Zip As New aZipArchive
        Zip.LoadZipArchive(ZipFileName)
        Dim LayoutFile As String = GetLayoutFileFromZipFile(ZipFileName)
        Zip.ExtractFileFromZipArchive(LayoutFile)
        ' A renamed archive holds the document under the name it was saved with.
        If Not File.Exists(LayoutFile) Then Zip.ExtractFileWithExtension(cLayoutDocumentExtension, LayoutFile)
        Return LayoutFile
    End Function

    ''' <summary>A version-3 layout: a .pml archive, or an XML document whose root is the layout root.</summary>
    Private Function IsBelreno3LayoutFile(FileName As String) As Boolean
        Try
            If IsZippedLayoutFile(FileName) Then Return True
            Using Reader As New StreamReader(FileName)
                Dim Buffer(511) As Char
                Dim n As Integer = Reader.Read(Buffer, 0, 512)
                Return New String(Buffer, 0, n).Contains("<" & gNodeRoot)
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region " Child windows "

    Private Function ChildFormLeft(Offset As Integer) As Integer
        Return Me.Left + CInt(Offset * ScaleX)
    End Function

    Private Function ChildFormTop(Offset As Integer) As Integer
        Return Me.Top + CInt(Offset * ScaleY)
    End Function

    Private Function IsPhaseWindowActive() As Boolean
        Return TypeOf Me.ActiveMdiChild Is PhaseWindowForm
    End Function

    ''' <summary>Any WWZ period window (time-frequency plot) is the active child.</summary>
    Private Function Falc3DwwzperWindowIsCurrentlyActive() As Boolean
        Return TypeOf Me.ActiveMdiChild Is WWZPerWindowForm
    End Function

    Private ReadOnly Property TopLevelNotMinnedChildFormExists_PerWinForm As Boolean
        Get
            Return TypeOf Me.ActiveMdiChild Is PerWindowForm AndAlso Me.ActiveMdiChild.WindowState <> FormWindowState.Minimized
        End Get
    End Property

    Private ReadOnly Property TopLevelNotMinnedChildFormExists_WWZPerWinForm As Boolean
        Get
            Return TypeOf Me.ActiveMdiChild Is WWZPerWindowForm AndAlso Me.ActiveMdiChild.WindowState <> FormWindowState.Minimized
        End Get
    End Property

    Private Sub CopyChildObsWindowImageToClipboard(Child As Form)
        Copy_Image_To_Clipboard(CType(Child, ObsWindowForm))
    End Sub

    Private Sub CopyChildPhaseWindowImageToClipboard(Child As Form)
        Copy_Image_To_Clipboard(CType(Child, PhaseWindowForm))
    End Sub

    Private Sub DoCopyObservationFileToTextBuffer(Child As Form)
        Copy_Data_To_Clipboard(CType(Child, ObsWindowForm))
    End Sub

    Private Sub DoCopyActivePhaseToTextBuffer(Child As Form)
        Copy_Data_To_Clipboard(CType(Child, PhaseWindowForm))
    End Sub

    Private Sub DoExportObservationFileToFile(Child As Form)
        Export_Data_To_File(CType(Child, ObsWindowForm))
    End Sub

    Private Sub DoExportPhaseToFile(Child As Form)
        Export_Data_To_File(CType(Child, PhaseWindowForm))
    End Sub

    ''' <summary>Shows or hides the context-menu items for filters, contributors and corrections of survey curves.</summary>
    Public Sub ShowFilterIDAutherCorMenuItem(IsVisible As Boolean)
        RightClick_AAVSOContributors.Visible = IsVisible
        RightClick_AAVSOBandSelector.Visible = IsVisible
        RightClick_DaschShowHideObs.Visible = IsVisible
        RightClick_ConvertFromAAVSOtoRegularObsWin.Visible = IsVisible
        RightClick_ASASApertureGradeSelector.Visible = IsVisible
        RightClick_AAVSOToolStripSeparator.Visible = IsVisible
    End Sub

#End Region

#Region " ASAS-SN and ALCDEF files "

    ''' <summary>
    ''' An ASAS-SN light-curve file: comma separated, its header naming a JD column (HJD or jd)
    ''' and the mag and mag_err columns.
    ''' </summary>
    Private Function IsASASSNFile(FileName As String) As Boolean
        Try
            Using Reader As New StreamReader(FileName)
                Return ASASSNColumns(Reader.ReadLine()) IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Indexes of the JD, mag, mag_err and filter columns (filter -1 when absent); Nothing for another header.</summary>
    Private Function ASASSNColumns(Header As String) As Integer()
        If Header Is Nothing Then Return Nothing
        Dim Names As List(Of String) = Header.Split(","c).Select(Function(n) n.Trim().ToLowerInvariant()).ToList()
        Dim JDCol As Integer = Names.IndexOf("hjd")
        If JDCol < 0 Then JDCol = Names.IndexOf("jd")
        Dim FilterCol As Integer = Names.IndexOf("filter")
        If FilterCol < 0 Then FilterCol = Names.IndexOf("phot_filter")
        Dim Cols As Integer() = {JDCol, Names.IndexOf("mag"), Names.IndexOf("mag_err"), FilterCol}
        If Cols(0) < 0 OrElse Cols(1) < 0 OrElse Cols(2) < 0 Then Return Nothing
        Return Cols
    End Function

    ''' <summary>One observation set per filter in a new window. A magnitude written "&gt;m" is an upper limit.</summary>
    Private Sub OpenASASSNFile(FileName As String)
        Try
            Dim Sets As New Dictionary(Of String, List(Of ObsSet.Observation))
            Using Reader As New StreamReader(FileName)
                Dim Cols As Integer() = ASASSNColumns(Reader.ReadLine())
                Do Until Reader.EndOfStream
                    Dim Fields As String() = Reader.ReadLine().Split(","c)
                    If Fields.Length <= Cols.Max() Then Continue Do
                    Dim o As New ObsSet.Observation
                    Dim MagText As String = Fields(Cols(1)).Trim()
                    o.FainterThan = MagText.StartsWith(">")
                    If Not Double.TryParse(Fields(Cols(0)), NumberStyles.Float, CultureInfo.InvariantCulture, o.jd) OrElse
                       Not Double.TryParse(MagText.TrimStart(">"c), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag) Then Continue Do
                    If Not Double.TryParse(Fields(Cols(2)), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag_error) Then o.mag_error = 9.99E+101
                    ' Reduced JDs (JD - 2450000) are written out in full.
                    If o.jd < 2400000 Then o.jd += 2450000
                    o.Filter = If(Cols(3) >= 0, Fields(Cols(3)).Trim(), "V")
                    o.Active = True
                    If Not Sets.ContainsKey(o.Filter) Then Sets.Add(o.Filter, New List(Of ObsSet.Observation))
                    Sets(o.Filter).Add(o)
                Loop
            End Using
            AddObservationSetsToWindow(Path.GetFileNameWithoutExtension(FileName), "ASAS-SN", Sets, True)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>An ALCDEF file: key=value lines starting with a STARTMETADATA block.</summary>
    Private Function IsALCDEFFile(FileName As String) As Boolean
        Try
            Using Reader As New StreamReader(FileName)
                Do Until Reader.EndOfStream
                    Dim Line As String = Reader.ReadLine().Trim()
                    If Line.Length > 0 Then Return Line.ToUpperInvariant() = "STARTMETADATA"
                Loop
            End Using
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Each metadata block with its DATA=JD|MAG|MAGERR lines becomes one observation set, named
    ''' after OBJECTNAME and FILTER. Into ObsWin when given, otherwise into a new window.
    ''' </summary>
    Private Sub OpenALCDEFFile(FileName As String, Optional ObsWin As ObsWindow = Nothing)
        Try
            Dim Sets As New Dictionary(Of String, List(Of ObsSet.Observation))
            Dim ObjectName As String = "", Filter As String = "", Delimiter As Char = "|"c
            Dim CurrentSet As List(Of ObsSet.Observation) = Nothing
            For Each RawLine As String In File.ReadLines(FileName)
                Dim Pos As Integer = RawLine.IndexOf("="c)
                Dim Key As String = If(Pos > 0, RawLine.Substring(0, Pos), RawLine).Trim().ToUpperInvariant()
                Dim Value As String = If(Pos > 0, RawLine.Substring(Pos + 1).Trim(), "")
                Select Case Key
                    Case "STARTMETADATA" : CurrentSet = Nothing : Delimiter = "|"c
                    Case "OBJECTNAME" : ObjectName = Value
                    Case "FILTER" : Filter = Value
                    Case "DELIMITER" : Delimiter = If(Value.ToUpperInvariant() = "TAB", ControlChars.Tab, "|"c)
                    Case "DATA"
                        If CurrentSet Is Nothing Then
                            CurrentSet = New List(Of ObsSet.Observation)
                            Sets.Add(ObjectName & " " & Filter & " #" & (Sets.Count + 1).ToString(), CurrentSet)
                        End If
                        Dim Fields As String() = Value.Split(Delimiter)
                        Dim o As New ObsSet.Observation
                        If Fields.Length < 2 OrElse Not Double.TryParse(Fields(0), NumberStyles.Float, CultureInfo.InvariantCulture, o.jd) OrElse
                           Not Double.TryParse(Fields(1), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag) Then Continue For
                        If Fields.Length < 3 OrElse Not Double.TryParse(Fields(2), NumberStyles.Float, CultureInfo.InvariantCulture, o.mag_error) Then o.mag_error = 9.99E+101
                        o.Filter = Filter
                        o.Active = True
                        CurrentSet.Add(o)
                End Select
            Next
            AddObservationSetsToWindow(ObjectName, "ALCDEF", Sets, False, ObsWin)
        Catch ex As Exception
            set_wait_cursor(False)
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>Adds one observation set per entry (key = set description) to ObsWin or to a new window.</summary>
    Private Sub AddObservationSetsToWindow(StarName As String, Observer As String, Sets As Dictionary(Of String, List(Of ObsSet.Observation)), IsASASSN As Boolean, Optional ObsWin As ObsWindow = Nothing)
        If Sets.Values.All(Function(v) v.Count = 0) Then Exit Sub
        set_wait_cursor(True)
        If ObsWin Is Nothing Then
            ObsWin = CreateNewObsWin(True, True)
            ObsWin.CreationDateJD = GetJulianDateNow()
            ObsWin.ObsWinForm.Left = ObsWin.ObsWinForm.ObsWinFormLeft
        End If
        ObsWin.ObsWinForm.TitleLabel.Text = StarName
        For Each Entry As KeyValuePair(Of String, List(Of ObsSet.Observation)) In Sets
            If Entry.Value.Count = 0 Then Continue For
            Dim NewSet As New ObsSet
            ObsWin.ObsSetAdd(NewSet, Entry.Key, Observer, CM.GetColor(AAVSOFileMarkers.cfmFilter, Entry.Value(0).Filter), 5, Color.Silver, True, False)
            NewSet.StarName = StarName
            NewSet.IsASASSNObsSet = IsASASSN
            Dim Obs As ObsSet.Observation() = Entry.Value.ToArray()
            For i As Integer = 0 To Obs.Length - 1
                Obs(i).ObsSetKey = NewSet.Key
            Next
            NewSet.obs = Obs
            NewSet.MinJD = Obs.Min(Function(o) o.jd)
            NewSet.MaxJD = Obs.Max(Function(o) o.jd)
            NewSet.SetCenterPoints()
        Next
        If IsASASSN Then ObsWin.IsASASSNLightCurve = True
        ObsWin.SetObsSetAreas()
        ObsWin.ObsWinForm.DrawChart(False)
        ObsWin.ObsWinForm.SetTimeText()
        set_wait_cursor(False)
    End Sub

#End Region

End Class
