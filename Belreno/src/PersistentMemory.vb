Option Compare Text

Imports Belreno.Base
Imports Belreno.Encryption
Imports System.Reflection.Emit
Imports System.Security.Cryptography
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports System.Math
Imports System.Linq

''' <summary>
''' Holds one settings object per form or feature and moves all of them to and from the XML settings
''' file. Each Read/Write pair below must use the same root constant and the same property keys.
''' </summary>
Public Class PersistentMemory

    ''' <summary>
    ''' Recomputed on every read and save from the stored setting. It holds the path actually used
    ''' last.
    ''' </summary>
    Public BelrenoSettingsFile As String
    ''' <summary>
    ''' Every settings object is created here with its field initializers. The readers assign
    ''' members inside these objects, or replace a list inside one, but never replace the objects
    ''' themselves. A section missing from the file, or one whose values all fail to convert,
    ''' therefore leaves its object usable with the values it already had. On the first load those
    ''' are the initializers.
    ''' </summary>
    Public MainLevel As New cMainLevel
    Public Geometry As New cGeometry
    ''' <summary>
    ''' AddObsSet and AddMultiObsSet are separate objects, each with its own DelimiterIndex and
    ''' LinuxFile members. A choice made in one import form is saved and restored without touching
    ''' the other.
    ''' </summary>
    Public AddObsSet As New cAddObsSet
    Public AddMultiObsSet As New cAddMultiObsSet
    ''' <summary>
    ''' Each object from AAVSOlcg to Gaialcg has a StarName, a ShowMagErrorBars flag that starts
    ''' True, a Short MarkerSize and a UsedStarNamesList, and most also have a search radius. Their
    ''' Read and Write methods below follow one pattern, and each object's keys share a prefix of
    ''' their own.
    ''' </summary>
    Public AAVSOlcg As New cAAVSOlcg
    Public ZTFlcg As New cZTFlcg
    Public NSVSlcg As New cNSVSlcg
    Public PanSTARRSlcg As New cPanSTARRSlcg
    Public SkyMapperlcg As New cSkyMapperlcg
    Public ASASlcg As New cASASlcg
    Public ASASSNlcg As New cASASSNlcg
    Public CSDR2lcg As New cCSDR2lcg
    Public WASPlcg As New cWASPlcg
    Public HIPlcg As New cHIPlcg
    Public Kepler1lcg As New cKepler1lcg
    Public TESSlcg As New cTESSlcg
    Public Gaialcg As New cGaialcg
    Public ExportForm As New cExportForm
    ''' <summary>
    ''' CleanReportFiles and CleanAllReportFiles share two member names but are saved under
    ''' different roots. The two forms therefore keep their comment text and mark flag apart.
    ''' </summary>
    Public CleanReportFiles As New cCleanReportFiles
    Public CleanAllReportFiles As New cCleanAllReportFiles
    ''' <summary>
    ''' Holds the recipients, subject, body and a mark flag. The Email server, port and account
    ''' members are kept in MainLevel, not here.
    ''' </summary>
    Public MailObsFile As New cMailObsFile
    Public LCWB As New cLCWB
    Public FALCWB As New cFALCWB
    Public PeriodMethodForm As New cPeriodMethodForm
    ''' <summary>
    ''' The only object here whose list is stored through SerializeEphemObjects and
    ''' DeserializeEphemObjects rather than as a comma-joined string.
    ''' </summary>
    Public TransitCalculatorForm As New cTransitCalculatorForm
    Public CLEANestWBForm As New cCLEANestWBForm

    ''' <summary>
    ''' PM class for serializing and deserialization based on XML
    ''' </summary>

    Private XmWriter As New XmWriter
    ''' <summary>
    ''' The reader and writer are created once with this object and reused on every load and save.
    ''' ReadMemoryFromFile opens the reader before its sections and closes it after them.
    ''' SaveMemoryNow does the same with the writer through SetAFile, OpenXmFile and CloseXmlFile,
    ''' so each is used only between its own open and close.
    ''' </summary>
    Private XmReader As New XmReader

    ''' <summary>
    ''' Loads every settings section from the XML file into the public fields of this object.
    ''' Members whose property is missing or unparsable keep their current values.
    ''' </summary>
    Public Sub ReadMemoryFromFile()

        Try

            ' Logs the start of each load with an empty detail. ReadMainLevelProperties logs again
            ' once the main section and the clock time are in memory.
            DebugLogger.DebugLog(FormatMethodName("ReadMemoryFromFile"), "")

            ' The path is looked up again on every load rather than cached, so a new registry
            ' value takes effect on the next read. In the test that follows, Visual Basic treats a
            ' String compared with Nothing as an empty string, so a missing registry value and an
            ' empty one both take the fallback.
            BelrenoSettingsFile = GetSettingValue(BelrenoSettingsFileRoot)

            ' An empty setting, or one that points to a file that no longer exists, falls back to
            ' the settings file name in the documents folder.
            If BelrenoSettingsFile = Nothing OrElse Not FileIO.FileSystem.FileExists(BelrenoSettingsFile) Then

                ' This method does not write the fallback back to the registry.
                ' BelrenoSettingsFile then reports the documents-folder path while the registry
                ' value stays as it was.
                BelrenoSettingsFile = Belreno.DocumentsFolder & SettingsFile

            End If

            ' Opening comes after the path choice and before every section reader, because their
            ' MoveToSection and ReadProperty calls work on this open document. If OpenXmlFile
            ' throws, control goes straight to the Catch. No section is read, and every member
            ' keeps its current value, which on a fresh object is its initializer.
            XmReader.OpenXmlFile(BelrenoSettingsFile)

            ' Sections are read in exactly the order SaveMemoryNow writes them. A new section
            ' should be added at the same position in both lists.
            ReadMainLevelProperties() 'reading takes place in this SUB

            'Formgeometry

            ReadApplicationFormGeometry()

            ReadAddObsSet()
            ReadAddMultiObsSet()
            ' ReadExportProperties is third here, and WriteExportFormProperties is third in
            ' SaveMemoryNow. The two names differ, so searching for one does not find the other
            ' when checking the order.
            ReadExportProperties()
            ReadAAVSOlcgProperties()
            ReadZTFlcgProperties()
            ReadNSVSlcgProperties()
            ReadPanSTARRSlcgProperties()
            ReadSkyMapperlcgProperties()
            ReadCSDR2lcgProperties()
            ReadWASPlcgProperties()
            ReadHIPlcgProperties()
            ReadKepler1lcgProperties()
            ReadTESSlcgProperties()
            ' ASAS and ASASSN are read after TESS here, although their fields are declared
            ' elsewhere among the others. The read and write lists decide the order, not the
            ' declarations.
            ReadASASlcgProperties()
            ReadASASSNlcgProperties()
            ReadGaialcgProperties()
            ReadCleanReportFiles()
            ReadCleanAllReportFiles()
            ReadMailObsFileProperties()
            ReadLCWBProperties()
            ReadFALCWBProperties()
            ReadPeriodMethodProperties()
            ReadTransitCalculatorProperties()
            ReadCLEANestWBProperties()

            ' Reached only when every section returns without raising. Section errors are absorbed
            ' inside each reader, so in practice this runs unless the open or path lookup fails.
            XmReader.CloseXmlFile()

        Catch ex As Exception

            ' Any error from the path lookup or from opening the file is reported without stopping
            ' the program. Members not yet read keep their current values.
            LogException(ex, False)
            ' The Catch already ends the method, so Exit Sub changes nothing here. CloseXmlFile is
            ' not called on this path.
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Writes every settings section to the XML file, in the same section order that
    ''' ReadMemoryFromFile reads them.
    ''' </summary>
    Public Sub SaveMemoryNow()

        ' The culture switch is the first statement inside this Try. It has already taken effect
        ' even when the registry lookup, SetAFile or OpenXmFile then fails.
        Try

            ' The thread culture is switched to NeutralCulture so that numbers written below use
            ' one fixed format. For example, LastClockTimeJD's "9876.54321" does not become
            ' "9876,54321" on a comma-decimal system. The change is not undone when this method
            ' returns, so it stays in effect on the calling thread afterwards.
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture(NeutralCulture)

            'go do an XmWrite

            BelrenoSettingsFile = GetSettingValue(BelrenoSettingsFileRoot)

            ' The same path rule as in ReadMemoryFromFile, so a save always goes to the file the
            ' next read will look for. A configured path whose file is missing is not created; the
            ' documents-folder file is written instead.
            If BelrenoSettingsFile = Nothing OrElse Not FileIO.FileSystem.FileExists(BelrenoSettingsFile) Then

                ' This fallback decides where a first save goes. With no registry value, the file
                ' is written to the documents folder under SettingsFile. A later
                ' ReadMemoryFromFile without a registry value then looks in the same place.
                BelrenoSettingsFile = Belreno.DocumentsFolder & SettingsFile

            End If

            ' The writer gets the path chosen above before it is opened. The file written is
            ' therefore the one ReadMemoryFromFile selects for the same registry value.
            XmWriter.SetAFile(BelrenoSettingsFile)
            ' WriteHead must come before any section and WriteTail after the last, so every
            ' Start/EndParentElement pair sits between them.
            XmWriter.OpenXmFile()

            ' MainLevel is written first, then Geometry, then the form and lcg sections. There are
            ' 26 Write calls here and 26 Read calls in ReadMemoryFromFile, and they pair up one
            ' for one in the same sequence.
            WriteMainLevelProperties()

            'Class objects

            WriteApplicationFormGeometry()

            WriteAddObsSet()
            WriteAddMultiObsSet()
            WriteExportFormProperties()
            WriteAAVSOlcgProperties()
            WriteZTFlcgProperties()
            WriteNSVSlcgProperties()
            WritePanSTARRSlcgProperties()
            WriteSkyMapperlcgProperties()
            WriteCSDR2lcgProperties()
            WriteWASPlcgProperties()
            WriteHIPlcgProperties()
            WriteKepler1lcgProperties()
            WriteTESSlcgProperties()
            WriteASASlcgProperties()
            WriteASASSNlcgProperties()
            WriteGaialcgProperties()
            WriteCleanReportFiles()
            WriteCleanAllReportFiles()
            WriteMailObsFileProperties()
            WriteLCWBProperties()
            WriteFALCWBProperties()
            WritePeriodMethodProperties()
            WriteTransitCalculatorProperties()
            WriteCLEANestWBProperties()

            ' Closes the document opened by OpenXmlFile. Sections written after this would not be
            ' part of it.
            XmWriter.CloseXmlFile()

        Catch ex As Exception

            ' A failure while opening or finishing the file is reported and the save is abandoned.
            ' Section writers absorb their own errors and never land here.
            LogException(ex, False)
            ' The Catch already ends the method, so Exit Sub adds nothing. CloseXmlFile is not
            ' reached on this path.
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Reads the main preferences: display precision, mail settings, rendering, flags and the last
    ''' clock time. Several values get fallbacks here when they are absent.
    ''' </summary>
    Private Sub ReadMainLevelProperties()
        ' Every section reader uses On Error Resume Next. A failed conversion skips only that one
        ' assignment, and the member keeps whatever it held before. Errors never reach the Try in
        ' ReadMemoryFromFile, so one bad property does not stop later sections from loading.
        On Error Resume Next

        ' Every Read method starts by selecting its root constant, and its Write partner opens a
        ' node with that same constant. The shared constant is what ties a section's reader to its
        ' writer, which matters where two sections use the same property key.
        XmReader.MoveToSection(MainLevelRoot)

        ' String members take the result of ReadProperty directly. No conversion is involved, so
        ' these two lines cannot fail on format.
        MainLevel.LatestBelrenoLayoutFile = XmReader.ReadProperty(MainLevel_LatestBelrenoLayoutFile)
        MainLevel.LatestBelrenoOtherFile = XmReader.ReadProperty(MainLevel_LatestBelrenoOtherFile)

        ' When the stored text is anything other than "True" or "False", ToBooleanSafe gives
        ' False, and that False replaces the True initializer of OptimizedRendering. The
        ' initializer survives only if ReadProperty itself throws and the line is skipped.
        MainLevel.OptimizedRendering = ToBooleanSafe(XmReader.ReadProperty(MainLevel_OptimizedRendering))

        ' Read into a local first so that a missing value can be detected before any conversion to
        ' Long is tried.
        Dim OrtValueAsString As String = XmReader.ReadProperty(MainLevel_OptimizedRenderingTreshold)
        ' An empty string means the property is absent from the file. The fallback 10000 matches
        ' the initializer in cMainLevel, so an old file and a new session start alike.
        If OrtValueAsString = "" Then 'Default value is provided when property isn't yet present in the memory file
            MainLevel.OptimizedRenderingTreshold = 10000L
        Else
            ' The implicit conversion to Long throws on text that is not a number or is out of
            ' range. On Error Resume Next then skips the line, and the threshold keeps its current
            ' value, not 10000.
            MainLevel.OptimizedRenderingTreshold = OrtValueAsString
        End If

        ' Unlike PhaseSignificantDigits below, the time, frequency, brightness and theta digits
        ' get no fallback. Text that does not convert to Short leaves their initializers (5, 5, 3
        ' and 4), but a stored 0 is loaded as 0 and kept.
        MainLevel.TimeSignificantDigits = XmReader.ReadProperty(MainLevel_TimeSignificantDigits)
        MainLevel.PhaseSignificantDigits = XmReader.ReadProperty(MainLevel_PhaseSignificantDigits)
        ' A phase precision of 0 is never kept. Both a missing property and a stored 0 end up as 2
        ' significant digits.
        If MainLevel.PhaseSignificantDigits = 0 Then
            MainLevel.PhaseSignificantDigits = 2
        End If

        MainLevel.FrequencySignificantDigits = XmReader.ReadProperty(MainLevel_FrequencySignificantDigits)
        MainLevel.BrightnessSignificantDigits = XmReader.ReadProperty(MainLevel_BrightnessSignificantDigits)
        MainLevel.ThetaSignificantDigits = XmReader.ReadProperty(MainLevel_ThetaSignificantDigits)

        ' EmailSMTP, EmailPort and EmailUserName are Strings. The port is kept as the text that
        ' was stored and is not checked for being a number here.
        MainLevel.EmailSMTP = XmReader.ReadProperty(MainLevel_EmailSMTP)
        MainLevel.EmailPort = XmReader.ReadProperty(MainLevel_EmailPort)
        MainLevel.EmailUserName = XmReader.ReadProperty(MainLevel_EmailUserName)
        ' The stored password is in encrypted form and is decrypted here. This call must stay
        ' paired with EncryptString in WriteMainLevelProperties, or the saved value cannot be read
        ' back.
        MainLevel.EmailPassWord = Decrypt(XmReader.ReadProperty(MainLevel_EmailPassWord))
        MainLevel.EmailFromAddress = XmReader.ReadProperty(MainLevel_EmailFromAddress)
        MainLevel.EmailSSLChecked = ToBooleanSafe(XmReader.ReadProperty(MainLevel_EmailSSLChecked))
        MainLevel.EmailAuthenticateChecked = ToBooleanSafe(XmReader.ReadProperty(MainLevel_EmailAuthenticateChecked))
        MainLevel.LatestDaschAflagsHide = XmReader.ReadProperty(MainLevel_LatestDaschAflagsHide)
        ' An empty value is replaced by the DaschAflagsHide constant. As a result, clearing the
        ' field and saving does not persist an empty filter; it reverts to the constant on the
        ' next start.
        If MainLevel.LatestDaschAflagsHide = "" Then MainLevel.LatestDaschAflagsHide = Belreno.DaschAflagsHideDefault

        MainLevel.LatestDaschQflagsHide = XmReader.ReadProperty(MainLevel_LatestDaschQflagsHide)
        ' The same replacement as for the A flags, with DaschQflagsHideDefault as the value.
        If MainLevel.LatestDaschQflagsHide = "" Then MainLevel.LatestDaschQflagsHide = Belreno.DaschQflagsHideDefault

        ' The key constant is MainLevel_OIFilterIndex while the member is OFDFilterIndex.
        ' WriteMainLevelProperties uses the same constant, so renaming the key on only one side
        ' would make the index read back as missing.
        MainLevel.OFDFilterIndex = XmReader.ReadProperty(MainLevel_OIFilterIndex)

        Dim Ccc As String = XmReader.ReadProperty(MainLevel_ColorDialogCustomColors)
        ' A non-empty length counts as True. An empty property leaves the 16 initial entries of
        ' ColorDialogCustomColors in place rather than passing "" to Deserialize.
        If Ccc.Length Then Deserialize(Ccc, MainLevel.ColorDialogCustomColors)

        MainLevel.ObsSetPropertiesFormTabPageSelectedIndex = XmReader.ReadProperty(MainLevel_ObsSetPropertiesFormTabPageSelectedIndex)
        MainLevel.PhaseWinNbrBins = XmReader.ReadProperty(MainLevel_PhaseWinNbrBins)
        MainLevel.PhaseWinNbrCovers = XmReader.ReadProperty(MainLevel_PhaseWinNbrCovers)

        MainLevel.ObsInfoCallOutTimeFormatIsDecimals = ToBooleanSafe(XmReader.ReadProperty(MainLevel_ObsInfoCallOutTimeFormatIsDecimals))

        ' If the property is empty or not numeric, CInt throws and On Error Resume Next skips the
        ' whole statement. ApplyDefault then never runs, and DotSize keeps its previous value (0
        ' from the field) rather than 3. Only a value that parses reaches ApplyDefault.
        MainLevel.DotSize = CInt(ApplyDefault(3, CInt(XmReader.ReadProperty(MainLevel_DotSize))))
        MainLevel.UseDotSize = ToBooleanSafe(XmReader.ReadProperty(MainLevel_UseDotSize))
        MainLevel.CloseWithoutConfirmation = ToBooleanSafe(XmReader.ReadProperty(MainLevel_CloseWithoutConfirmation))
        MainLevel.BrightnessBlackBorder = ToBooleanSafe(XmReader.ReadProperty(MainLevel_BrightnessBlackBorder))

        ' A missing or unparsable property leaves this assignment skipped, so LastClockTimeJD
        ' stays at its current value (0 on first load). The next two lines still run, so a file
        ' without this property gives exactly 2450000.0.
        MainLevel.LastClockTimeJD = XmReader.ReadProperty(MainLevel_LastClockTimeJD)
        ' Values above 1,000,000 are scaled down by 100,000 before the offset is added. For
        ' example, a stored 987654321 becomes 9876.54321, then 2459876.54321. Values at or below
        ' 1,000,000 are taken as they are.
        If MainLevel.LastClockTimeJD > 1000000.0# Then MainLevel.LastClockTimeJD /= 100000.0#
        ' The file holds the clock time as an offset from JD 2450000, and memory holds the full
        ' Julian Date. A stored 9876.54321 becomes 2459876.54321. Keep this constant equal to the
        ' one subtracted in WriteMainLevelProperties.
        MainLevel.LastClockTimeJD += 2450000.0#

        MainLevel.DoNotShowOutlierDeactivateUndoForm = ToBooleanSafe(XmReader.ReadProperty(MainLevel_DoNotShowOutlierDeactivateUndoForm))
        ' Same encrypted round trip as the mail password. The token is written through
        ' EncryptString and read through DecryptString.
        MainLevel.ZTFLasairUserToken = Decrypt(XmReader.ReadProperty(MainLevel_ZTFLasairUserToken))
        MainLevel.ByPassInternetCheck = ToBooleanSafe(XmReader.ReadProperty(MainLevel_ByPassInternetCheck))

        ' Joins the section name and the restored Julian Date with no separator, giving text such
        ' as MainLevelRoot2459876.54321. This line runs even when earlier assignments in the
        ' section were skipped.
        DebugLogger.DebugLog(FormatMethodName("ReadMemory_MainLevel"), MainLevelRoot & MainLevel.LastClockTimeJD.ToString)

    End Sub

    ''' <summary>
    ''' Writes the main section, one WriteXmValue per member between WriteStartNode and
    ''' WriteEndNode. Several read-side steps depend on this writer. The 2450000 offset on
    ''' LastClockTimeJD, Encrypt on the password and token, and Serialize on the custom colours each
    ''' have an inverse in ReadMainLevelProperties.
    ''' </summary>
    Private Sub WriteMainLevelProperties()
        ' With On Error Resume Next, a property that fails to write is skipped and the rest of the
        ' section is still written. This method never raises an error to SaveMemoryNow.
        On Error Resume Next

        XmWriter.WriteStartNode(MainLevelRoot)

        ' The product version is written on every save but is not read back by
        ' ReadMainLevelProperties.
        XmWriter.WriteXmValue(MainLevel_VersionNbr, Belreno.BelrenoProductVersion)

        XmWriter.WriteXmValue(MainLevel_LatestBelrenoLayoutFile, MainLevel.LatestBelrenoLayoutFile)
        XmWriter.WriteXmValue(MainLevel_LatestBelrenoOtherFile, MainLevel.LatestBelrenoOtherFile)

        ' Booleans are written as "True"/"False" text, which ToBooleanSafe and CBool read back.
        XmWriter.WriteXmValue(MainLevel_OptimizedRendering, MainLevel.OptimizedRendering.ToString)
        XmWriter.WriteXmValue(MainLevel_OptimizedRenderingTreshold, MainLevel.OptimizedRenderingTreshold)

        ' The digit counts are written even when they are 0. On the next load the reader turns a 0
        ' phase precision into 2 but keeps 0 for the other four.
        XmWriter.WriteXmValue(MainLevel_TimeSignificantDigits, MainLevel.TimeSignificantDigits)
        XmWriter.WriteXmValue(MainLevel_PhaseSignificantDigits, MainLevel.PhaseSignificantDigits)
        XmWriter.WriteXmValue(MainLevel_FrequencySignificantDigits, MainLevel.FrequencySignificantDigits)
        XmWriter.WriteXmValue(MainLevel_BrightnessSignificantDigits, MainLevel.BrightnessSignificantDigits)
        XmWriter.WriteXmValue(MainLevel_ThetaSignificantDigits, MainLevel.ThetaSignificantDigits)

        XmWriter.WriteXmValue(MainLevel_EmailSMTP, MainLevel.EmailSMTP)
        XmWriter.WriteXmValue(MainLevel_EmailPort, MainLevel.EmailPort)
        XmWriter.WriteXmValue(MainLevel_EmailUserName, MainLevel.EmailUserName)
        ' If Encrypt throws, On Error Resume Next leaves only this property out of the file, and
        ' the rest of the section is still written.
        XmWriter.WriteXmValue(MainLevel_EmailPassWord, Encrypt(MainLevel.EmailPassWord))
        XmWriter.WriteXmValue(MainLevel_EmailFromAddress, MainLevel.EmailFromAddress)
        ' From here on, flags are passed as Boolean without the .ToString used for
        ' OptimizedRendering. The stored text is whatever WriteXmValue makes of a Boolean.
        ' ToBooleanSafe reads back only "True" and "False", in any letter case.
        XmWriter.WriteXmValue(MainLevel_EmailSSLChecked, MainLevel.EmailSSLChecked)
        XmWriter.WriteXmValue(MainLevel_EmailAuthenticateChecked, MainLevel.EmailAuthenticateChecked)

        XmWriter.WriteXmValue(MainLevel_LatestDaschAflagsHide, MainLevel.LatestDaschAflagsHide)
        XmWriter.WriteXmValue(MainLevel_LatestDaschQflagsHide, MainLevel.LatestDaschQflagsHide)
        XmWriter.WriteXmValue(MainLevel_OIFilterIndex, MainLevel.OFDFilterIndex)

        ' Must stay the inverse of the Deserialize call in ReadMainLevelProperties, which fills
        ' the same Integer array.
        XmWriter.WriteXmValue(MainLevel_ColorDialogCustomColors, Serialize(MainLevel.ColorDialogCustomColors))

        XmWriter.WriteXmValue(MainLevel_PhaseWinNbrBins, MainLevel.PhaseWinNbrBins)
        XmWriter.WriteXmValue(MainLevel_PhaseWinNbrCovers, MainLevel.PhaseWinNbrCovers)

        XmWriter.WriteXmValue(MainLevel_ObsInfoCallOutTimeFormatIsDecimals, MainLevel.ObsInfoCallOutTimeFormatIsDecimals)

        ' DotSize is written even when it is 0. On the next load a stored "0" converts,
        ' ApplyDefault turns it into 3, and DotSize becomes 3.
        XmWriter.WriteXmValue(MainLevel_DotSize, MainLevel.DotSize)
        XmWriter.WriteXmValue(MainLevel_UseDotSize, MainLevel.UseDotSize)
        XmWriter.WriteXmValue(MainLevel_CloseWithoutConfirmation, MainLevel.CloseWithoutConfirmation)
        XmWriter.WriteXmValue(MainLevel_BrightnessBlackBorder, MainLevel.BrightnessBlackBorder)
        ' The 2450000 offset is removed before saving, and the result is rounded to 5 decimals,
        ' which is 0.00001 day or about 0.86 s. A JD of 2459876.543214 is saved as "9876.54321".
        ' The read side adds the same offset back.
        XmWriter.WriteXmValue(MainLevel_LastClockTimeJD, Round(MainLevel.LastClockTimeJD - 2450000.0#, 5).ToString)

        XmWriter.WriteXmValue(MainLevel_DoNotShowOutlierDeactivateUndoForm, MainLevel.DoNotShowOutlierDeactivateUndoForm)
        XmWriter.WriteXmValue(MainLevel_ZTFLasairUserToken, Encrypt(MainLevel.ZTFLasairUserToken))
        XmWriter.WriteXmValue(MainLevel_ByPassInternetCheck, MainLevel.ByPassInternetCheck)

        ' With On Error Resume Next, WriteEndNode still runs after a failed property write, so the
        ' node opened with MainLevelRoot is closed in every case. Each writer below ends the same
        ' way.
        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' Restores the main window's position, size and state. Each value is read on its own line, so
    ''' an out-of-range Width does not stop Height from loading.
    ''' </summary>
    Private Sub ReadApplicationFormGeometry()
        On Error Resume Next

        XmReader.MoveToSection(GeometryRoot)

        Geometry.Top = XmReader.ReadProperty(Geometry_Top)
        Geometry.Left = XmReader.ReadProperty(Geometry_Left)
        Geometry.Width = XmReader.ReadProperty(Geometry_Width)
        Geometry.Height = XmReader.ReadProperty(Geometry_Height)

        ' A stored value that does not convert to FormWindowState leaves the previous state in
        ' place.
        Geometry.WindowState = XmReader.ReadProperty(Geometry_WindowState)

    End Sub

    ''' <summary>
    ''' Writes Top, Left, Width, Height and WindowState under GeometryRoot, using the keys that
    ''' ReadApplicationFormGeometry reads back one per line.
    ''' </summary>
    Private Sub WriteApplicationFormGeometry()
        On Error Resume Next

        XmWriter.WriteStartNode(GeometryRoot)

        XmWriter.WriteXmValue(Geometry_Top, Geometry.Top)
        XmWriter.WriteXmValue(Geometry_Left, Geometry.Left)
        XmWriter.WriteXmValue(Geometry_Width, Geometry.Width)
        XmWriter.WriteXmValue(Geometry_Height, Geometry.Height)
        XmWriter.WriteXmValue(Geometry_WindowState, Geometry.WindowState)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Reads the LCWB section. Unlike the lcg classes, cLCWB.ShowMagErrorBars has no True
    ''' initializer, and no member here gets a fallback. A value that does not convert keeps its
    ''' previous value, which on a fresh object is 0, False or Nothing.
    ''' </summary>
    Private Sub ReadLCWBProperties()
        On Error Resume Next

        XmReader.MoveToSection(LCWBpropertiesRoot)

        LCWB.MagColorName = XmReader.ReadProperty(LCWB_MagColorName)
        LCWB.MagErrorColorName = XmReader.ReadProperty(LCWB_MagErrorColorName)

        LCWB.MagDotSize = XmReader.ReadProperty(LCWB_MagDotSize)
        LCWB.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(LCWB_ShowMagErrorBars))

        LCWB.BinSize = XmReader.ReadProperty(LCWB_BinSize)
        LCWB.BinSizeUnitIndex = XmReader.ReadProperty(LCWB_BinSizeUnitIndex)
        LCWB.BinEach = ToBooleanSafe(XmReader.ReadProperty(LCWB_BinEach))

        LCWB.GrayOutObsSets = ToBooleanSafe(XmReader.ReadProperty(LCWB_GrayOutObsSets))

        LCWB.PolyDegree = XmReader.ReadProperty(LCWB_PolyDegree)
        LCWB.PolyCurveSize = XmReader.ReadProperty(LCWB_PolyCurveSize)
        LCWB.PolyColorName = XmReader.ReadProperty(LCWB_PolyColorName)

        LCWB.LowessColorName = XmReader.ReadProperty(LCWB_LowessColorName)
        ' LowessF is declared as Integer, so stored fractional text is rounded to a whole number
        ' as it converts. For example, "0.6" loads as 1.
        LCWB.LowessF = XmReader.ReadProperty(LCWB_LowessF)
        LCWB.LowessNSteps = XmReader.ReadProperty(LCWB_LowessNSteps)
        LCWB.LowessCurveSize = XmReader.ReadProperty(LCWB_LowessCurveSize)

        LCWB.LowessConfidence = XmReader.ReadProperty(LCWB_LowessConfidence)

        LCWB.SelectedTabPageIndex = XmReader.ReadProperty(LCWB_SelectedTabPageIndex)

    End Sub

    ''' <summary>
    ''' Writes every LCWB member in the order the reader loads them. No value is adjusted on the way
    ''' out, so the members in memory are stored as they are.
    ''' </summary>
    Private Sub WriteLCWBProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(LCWBpropertiesRoot)

        XmWriter.WriteXmValue(LCWB_MagColorName, LCWB.MagColorName)
        XmWriter.WriteXmValue(LCWB_MagErrorColorName, LCWB.MagErrorColorName)
        XmWriter.WriteXmValue(LCWB_MagDotSize, LCWB.MagDotSize)
        XmWriter.WriteXmValue(LCWB_ShowMagErrorBars, LCWB.ShowMagErrorBars.ToString)

        XmWriter.WriteXmValue(LCWB_BinSize, LCWB.BinSize)
        XmWriter.WriteXmValue(LCWB_BinSizeUnitIndex, LCWB.BinSizeUnitIndex)
        XmWriter.WriteXmValue(LCWB_BinEach, LCWB.BinEach.ToString)

        XmWriter.WriteXmValue(LCWB_GrayOutObsSets, LCWB.GrayOutObsSets.ToString)

        XmWriter.WriteXmValue(LCWB_PolyDegree, LCWB.PolyDegree)
        XmWriter.WriteXmValue(LCWB_PolyCurveSize, LCWB.PolyCurveSize)
        ' PolyColorName and LowessColorName are Strings, so .ToString does not change their text.
        ' If either is Nothing, .ToString throws and that property is left out of the file,
        ' whereas MagColorName, passed without .ToString, is handed to WriteXmValue even when it
        ' is Nothing.
        XmWriter.WriteXmValue(LCWB_PolyColorName, LCWB.PolyColorName.ToString)

        XmWriter.WriteXmValue(LCWB_LowessColorName, LCWB.LowessColorName.ToString)
        XmWriter.WriteXmValue(LCWB_LowessF, LCWB.LowessF)
        XmWriter.WriteXmValue(LCWB_LowessNSteps, LCWB.LowessNSteps)
        XmWriter.WriteXmValue(LCWB_LowessCurveSize, LCWB.LowessCurveSize)
        XmWriter.WriteXmValue(LCWB_LowessConfidence, LCWB.LowessConfidence)

        XmWriter.WriteXmValue(LCWB_SelectedTabPageIndex, LCWB.SelectedTabPageIndex)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' FALCType is stored as its enum value. eFALCType starts at 1, so an unset field is 0, which
    ''' is not a member. Unlike ModifyFormatDataSource, no fallback here maps that 0 to a member.
    ''' </summary>
    Private Sub ReadFALCWBProperties()
        On Error Resume Next

        XmReader.MoveToSection(FALCWBpropertiesRoot)

        FALCWB.FALCType = XmReader.ReadProperty(FALCWB_FALCType)
        FALCWB.Order = XmReader.ReadProperty(FALCWB_Order)

        FALCWB.MinPeriod = XmReader.ReadProperty(FALCWB_MinPeriod)
        FALCWB.Increment = XmReader.ReadProperty(FALCWB_Increment)
        FALCWB.Steps = XmReader.ReadProperty(FALCWB_Steps)

        FALCWB.DefaultMagError = XmReader.ReadProperty(FALCWB_DefaultMagError)


    End Sub

    ''' <summary>
    ''' MinPeriod, Increment and DefaultMagError are Doubles. They are written after SaveMemoryNow
    ''' has switched the thread to NeutralCulture, so their text uses a point as the decimal
    ''' separator.
    ''' </summary>
    Private Sub WriteFALCWBProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(FALCWBpropertiesRoot)

        XmWriter.WriteXmValue(FALCWB_FALCType, FALCWB.FALCType)
        XmWriter.WriteXmValue(FALCWB_Order, FALCWB.Order)

        XmWriter.WriteXmValue(FALCWB_MinPeriod, FALCWB.MinPeriod)
        XmWriter.WriteXmValue(FALCWB_Increment, FALCWB.Increment)
        XmWriter.WriteXmValue(FALCWB_Steps, FALCWB.Steps)

        XmWriter.WriteXmValue(FALCWB_DefaultMagError, FALCWB.DefaultMagError)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Restores the single-set import layout in three parts: first the column count and one
    ''' attribute per column, then the format choices and skip rules, then the display options. The
    ''' per-column keys are built at run time, so they have no constants of their own.
    ''' </summary>
    Private Sub ReadAddObsSet()
        On Error Resume Next

        XmReader.MoveToSection(AddObsSetRoot)
        ' The count key is a literal "NbrColumns" and must match WriteAddObsSet exactly.
        AddObsSet.NbrColumns = XmReader.ReadProperty("NbrColumns")
        ' When NbrColumns is missing it converts to nothing and stays 0. This ReDim then gives an
        ' empty array (0 To -1), and the loop below runs zero times. The check after the loop
        ' repairs that case.
        ReDim AddObsSet.ColumnAttributes(0 To AddObsSet.NbrColumns - 1)
        ' With NbrColumns = 3 the loop reads AddObsSet_ColumnAttributes0, 1 and 2 and converts
        ' each stored number to eColumnAttribute. A key whose text fails to convert leaves its
        ' slot at 0, as the ReDim above left it, and 0 is not a member of the enum.
        For I As Int16 = 0 To CShort(AddObsSet.NbrColumns - 1)
            ' Each column is stored under its own key: the AddObsSet_ColumnAttributes prefix
            ' followed by the column index, so there is "…0", "…1", and so on. The count in
            ' NbrColumns decides how many keys are read, so it must be written together with them.
            AddObsSet.ColumnAttributes(I) = XmReader.ReadProperty(AddObsSet_ColumnAttributes & CStr(I))
        Next
        ' Fewer than two columns is never kept. The import layout falls back to time in column 0
        ' and magnitude in column 1, which is the same pair SetDefaultColumns assigns for two
        ' columns.
        If AddObsSet.NbrColumns < 2 Then
            AddObsSet.NbrColumns = 2
            ReDim AddObsSet.ColumnAttributes(0 To 2)
            AddObsSet.ColumnAttributes(0) = cAddObsSet.eColumnAttribute.cTime
            AddObsSet.ColumnAttributes(1) = cAddObsSet.eColumnAttribute.cMag
        End If

        ' ModifyFormatSelectedFormat has no 0 member and no fallback, so it can remain 0 after a
        ' load. ModifyFormatFixedFormat needs no fallback, because its 0 is cASASSN_Precomputed.
        AddObsSet.ModifyFormatDataSource = XmReader.ReadProperty(AddObsSet_ModifyFormatDataSource)
        AddObsSet.ModifyFormatSelectedFormat = XmReader.ReadProperty(AddObsSet_ModifyFormatSelectedFormat)
        AddObsSet.ModifyFormatFixedFormat = XmReader.ReadProperty(AddObsSet_ModifyFormatFixedFormat)

        ' eModifyFormatDataSource has no member with value 0, so a missing or zero value is turned
        ' into cClipboard here. Without this, the form would receive a value outside the enum.
        If AddObsSet.ModifyFormatDataSource = 0 Then AddObsSet.ModifyFormatDataSource = cAddObsSet.eModifyFormatDataSource.cClipboard

        AddObsSet.DelimiterIndex = XmReader.ReadProperty(AddObsSet_DelimiterIndex)

        ' These flags use CBool rather than ToBooleanSafe. An empty value makes CBool throw, so
        ' the line is skipped and the field keeps its declared default. CBool accepts
        ' "True"/"False" and numeric text, where any non-zero number means True.
        AddObsSet.LinuxFile = CBool(XmReader.ReadProperty(AddObsSet_LinuxFile))
        AddObsSet.SkipRows = CBool(XmReader.ReadProperty(AddObsSet_SkipRows))
        AddObsSet.SkipRowsNbr = CShort(XmReader.ReadProperty(AddObsSet_SkipRowsNbr))
        AddObsSet.SkipStartingWith = CBool(XmReader.ReadProperty(AddObsSet_SkipStartingWith))
        AddObsSet.SkipStartingWithText = XmReader.ReadProperty(AddObsSet_SkipStartingWithText)

        AddObsSet.CollapseZone1_Visible = CBool(XmReader.ReadProperty(AddObsSet_CollapseZone1_Visible))
        AddObsSet.CollapseZone2_Visible = CBool(XmReader.ReadProperty(AddObsSet_CollapseZone2_Visible))

        AddObsSet.LatestImportFile = XmReader.ReadProperty(AddObsSet_LatestImportFile)
        AddObsSet.Description = XmReader.ReadProperty(AddObsSet_Description)
        AddObsSet.Observer = XmReader.ReadProperty(AddObsSet_Observer)

        AddObsSet.MagColorName = XmReader.ReadProperty(AddObsSet_MagColorName)
        AddObsSet.MagErrorColorName = XmReader.ReadProperty(AddObsSet_MagErrorColorName)

        AddObsSet.MagDotSize = XmReader.ReadProperty(AddObsSet_MagDotSize)
        AddObsSet.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(AddObsSet_ShowMagErrorBars))

        AddObsSet.VariableStarName = XmReader.ReadProperty(AddObsSet_VariableStarName)

    End Sub

    ''' <summary>
    ''' Writes the column count under the literal "NbrColumns" key before the numbered column keys,
    ''' then the format, skip and display options.
    ''' </summary>
    Private Sub WriteAddObsSet()
        On Error Resume Next

        XmWriter.WriteStartNode(AddObsSetRoot)
        XmWriter.WriteXmValue("NbrColumns", AddObsSet.NbrColumns)
        ' If ColumnAttributes is Nothing or shorter than NbrColumns, the index in the loop body
        ' throws. On Error Resume Next moves on to the next iteration, so that column's key is
        ' left out, and on load that slot stays 0.
        For I As Int16 = 0 To CShort(AddObsSet.NbrColumns - 1)
            ' Column attributes are saved as their enum numbers, which ReadAddObsSet reads back
            ' directly into the same members.
            XmWriter.WriteXmValue(AddObsSet_ColumnAttributes & CStr(I), AddObsSet.ColumnAttributes(I))
        Next I
        XmWriter.WriteXmValue(AddObsSet_ModifyFormatDataSource, AddObsSet.ModifyFormatDataSource)
        XmWriter.WriteXmValue(AddObsSet_ModifyFormatSelectedFormat, AddObsSet.ModifyFormatSelectedFormat)
        XmWriter.WriteXmValue(AddObsSet_ModifyFormatFixedFormat, AddObsSet.ModifyFormatFixedFormat)
        XmWriter.WriteXmValue(AddObsSet_DelimiterIndex, AddObsSet.DelimiterIndex)
        XmWriter.WriteXmValue(AddObsSet_LinuxFile, AddObsSet.LinuxFile.ToString)
        XmWriter.WriteXmValue(AddObsSet_SkipRows, AddObsSet.SkipRows.ToString)
        XmWriter.WriteXmValue(AddObsSet_SkipRowsNbr, AddObsSet.SkipRowsNbr)
        XmWriter.WriteXmValue(AddObsSet_SkipStartingWith, AddObsSet.SkipStartingWith)
        XmWriter.WriteXmValue(AddObsSet_SkipStartingWithText, AddObsSet.SkipStartingWithText)

        XmWriter.WriteXmValue(AddObsSet_CollapseZone1_Visible, AddObsSet.CollapseZone1_Visible.ToString)
        XmWriter.WriteXmValue(AddObsSet_CollapseZone2_Visible, AddObsSet.CollapseZone2_Visible.ToString)

        XmWriter.WriteXmValue(AddObsSet_LatestImportFile, AddObsSet.LatestImportFile)
        XmWriter.WriteXmValue(AddObsSet_Description, AddObsSet.Description)
        XmWriter.WriteXmValue(AddObsSet_Observer, AddObsSet.Observer)

        XmWriter.WriteXmValue(AddObsSet_MagColorName, AddObsSet.MagColorName)
        XmWriter.WriteXmValue(AddObsSet_MagErrorColorName, AddObsSet.MagErrorColorName)

        XmWriter.WriteXmValue(AddObsSet_MagDotSize, AddObsSet.MagDotSize)
        XmWriter.WriteXmValue(AddObsSet_ShowMagErrorBars, AddObsSet.ShowMagErrorBars)

        XmWriter.WriteXmValue(AddObsSet_VariableStarName, AddObsSet.VariableStarName)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Restores the multi-set import options. ColumnFormat and SkipCriterium are enums starting at
    ''' 1, and nothing here replaces a 0. A file without them leaves both at their current value,
    ''' which is 0 on a fresh object.
    ''' </summary>
    Private Sub ReadAddMultiObsSet()
        On Error Resume Next

        XmReader.MoveToSection(AddMultiObsSet_Root)

        AddMultiObsSet.DataSource = XmReader.ReadProperty(AddMultiObsSet_DataSource)

        AddMultiObsSet.ColumnFormat = XmReader.ReadProperty(AddMultiObsSet_ColumnFormat)
        AddMultiObsSet.SkipFirstChecked = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_SkipFirstChecked))
        AddMultiObsSet.SkipStartingWithChecked = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_SkipStartingWithChecked))

        AddMultiObsSet.SkipFirstUD = XmReader.ReadProperty(AddMultiObsSet_SkipFirstUD)
        AddMultiObsSet.SkipStartingWithTB = XmReader.ReadProperty(AddMultiObsSet_SkipStartingWithTB)
        AddMultiObsSet.SkipCriterium = XmReader.ReadProperty(AddMultiObsSet_SkipCriterium)
        AddMultiObsSet.GapSize = XmReader.ReadProperty(AddMultiObsSet_GapSize)
        AddMultiObsSet.ChangeValueColumnUD = XmReader.ReadProperty(AddMultiObsSet_ChangeValueColumnUD)
        AddMultiObsSet.DelimiterIndex = XmReader.ReadProperty(AddMultiObsSet_DelimiterIndex)

        ' HelioCorrected and this LinuxFile use ToBooleanSafe, while cAddObsSet.LinuxFile goes
        ' through CBool. As a result a stored "1" reads as False here but as True in
        ' ReadAddObsSet.
        AddMultiObsSet.HelioCorrected = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_HelioCorrected))
        AddMultiObsSet.LinuxFile = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_LinuxFile))

    End Sub

    ''' <summary>
    ''' Writes all twelve cAddMultiObsSet members under the same keys that ReadAddMultiObsSet reads.
    ''' </summary>
    Private Sub WriteAddMultiObsSet()
        On Error Resume Next

        XmWriter.WriteStartNode(AddMultiObsSet_Root)

        XmWriter.WriteXmValue(AddMultiObsSet_DataSource, AddMultiObsSet.DataSource)

        XmWriter.WriteXmValue(AddMultiObsSet_ColumnFormat, AddMultiObsSet.ColumnFormat)
        XmWriter.WriteXmValue(AddMultiObsSet_SkipFirstChecked, AddMultiObsSet.SkipFirstChecked)
        XmWriter.WriteXmValue(AddMultiObsSet_SkipStartingWithChecked, AddMultiObsSet.SkipStartingWithChecked)

        XmWriter.WriteXmValue(AddMultiObsSet_SkipFirstUD, AddMultiObsSet.SkipFirstUD)
        XmWriter.WriteXmValue(AddMultiObsSet_SkipStartingWithTB, AddMultiObsSet.SkipStartingWithTB)
        XmWriter.WriteXmValue(AddMultiObsSet_SkipCriterium, AddMultiObsSet.SkipCriterium)
        XmWriter.WriteXmValue(AddMultiObsSet_GapSize, AddMultiObsSet.GapSize)
        XmWriter.WriteXmValue(AddMultiObsSet_ChangeValueColumnUD, AddMultiObsSet.ChangeValueColumnUD)
        XmWriter.WriteXmValue(AddMultiObsSet_DelimiterIndex, AddMultiObsSet.DelimiterIndex)

        XmWriter.WriteXmValue(AddMultiObsSet_HelioCorrected, AddMultiObsSet.HelioCorrected)
        XmWriter.WriteXmValue(AddMultiObsSet_LinuxFile, AddMultiObsSet.LinuxFile)
        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' AAVSOlcg has no search radius, and its MarkerSize has no ApplyDefault. A stored 0 marker
    ''' size therefore stays 0 here, while most other lcg readers turn it into 3, or 4 for ASASSN.
    ''' </summary>
    Private Sub ReadAAVSOlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(AAVSOlcgRoot)

        AAVSOlcg.StarName = XmReader.ReadProperty(AAVSOlcg_StarName)
        ' The dates and filters are Strings, so no culture or date parsing happens when they load.
        ' They are restored as the exact text that was saved.
        AAVSOlcg.FromDate = XmReader.ReadProperty(AAVSOlcg_FromDate)
        AAVSOlcg.ToDate = XmReader.ReadProperty(AAVSOlcg_ToDate)
        AAVSOlcg.ObsCodeFilter = XmReader.ReadProperty(AAVSOlcg_ObsCodeFilter)
        AAVSOlcg.BandsFilter = XmReader.ReadProperty(AAVSOlcg_BandsFilter)

        AAVSOlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(AAVSOlcg_ShowMagErrorBars))
        AAVSOlcg.MarkerSize = XmReader.ReadProperty(AAVSOlcg_MarkerSize)

        Dim Values As String = XmReader.ReadProperty(AAVSOlcg_UsedStarNamesList)
        ' The list is saved as one comma-joined string, and String.Join of an empty list gives "".
        ' An empty value therefore leaves the existing (empty) list untouched, and the split never
        ' runs. A star name containing a comma would come back as two entries.
        If Values <> "" Then
            ' For example, "R Leo, SS Cyg" gives two entries, "R Leo" and " SS Cyg". A space after
            ' a comma stays part of the next name.
            Dim r = Values.Split(","c)
            ' ToList builds a new list that replaces the old object. Any reference to
            ' UsedStarNamesList taken before the load no longer sees the loaded names.
            AAVSOlcg.UsedStarNamesList = r.ToList
        End If

    End Sub

    Private Sub WriteAAVSOlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(AAVSOlcgRoot)

        XmWriter.WriteXmValue(AAVSOlcg_StarName, AAVSOlcg.StarName)
        XmWriter.WriteXmValue(AAVSOlcg_FromDate, AAVSOlcg.FromDate)
        XmWriter.WriteXmValue(AAVSOlcg_ToDate, AAVSOlcg.ToDate)
        XmWriter.WriteXmValue(AAVSOlcg_ObsCodeFilter, AAVSOlcg.ObsCodeFilter)
        XmWriter.WriteXmValue(AAVSOlcg_BandsFilter, AAVSOlcg.BandsFilter)

        XmWriter.WriteXmValue(AAVSOlcg_ShowMagErrorBars, AAVSOlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(AAVSOlcg_MarkerSize, AAVSOlcg.MarkerSize)
        ' Written with String.Join and a comma separator to match the Split(","c) in
        ' ReadAAVSOlcgProperties. Changing the separator on one side only would merge or split
        ' names on the next load.
        XmWriter.WriteXmValue(AAVSOlcg_UsedStarNamesList, String.Join(",", AAVSOlcg.UsedStarNamesList))

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' The ZTF section holds two groups of display settings, one plain and one with the Lasair
    ''' suffix. Each group has its own filter flags, error-bar switch and marker size, and both
    ''' marker sizes fall back to 3.
    ''' </summary>
    Private Sub ReadZTFlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(ZTFlcgRoot)

        ZTFlcg.StarName = XmReader.ReadProperty(ZTFlcg_StarName)
        ZTFlcg.IrsaIsSource = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_IrsaIsSource))
        ZTFlcg.DiffMag = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_DiffMag))
        ZTFlcg.rFilter = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_rFilter))
        ZTFlcg.gFilter = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_gFilter))
        ZTFlcg.iFilter = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_iFilter))
        ZTFlcg.rLasairFilter = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_rLasairFilter))
        ZTFlcg.gLasairFilter = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_gLasairFilter))
        ZTFlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_ShowMagErrorBars))
        ZTFlcg.ShowMagErrorBarsLasair = ToBooleanSafe(XmReader.ReadProperty(ZTFlcg_ShowMagErrorBarsLasair))
        ' As with DotSize, the ApplyDefault fallback only takes part when the stored text converts
        ' to Short. An absent property skips the statement and leaves MarkerSize at its field
        ' default of 0.
        ZTFlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(ZTFlcg_MarkerSize))))
        ZTFlcg.MarkerSizeLasair = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(ZTFlcg_MarkerSizeLasair))))

        ' The same comma-joined list handling as for AAVSOlcg. Non-empty text replaces the list
        ' with a new one, and empty text keeps the current list.
        Dim Values As String = XmReader.ReadProperty(ZTFlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            ZTFlcg.UsedStarNamesList = r.ToList
        End If

        ' Example: a stored "0" becomes 3, a stored "2" stays 2, and text that fails CShort skips
        ' the line, leaving the radius unchanged.
        ZTFlcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(ZTFlcg_SearchRadius))))

    End Sub


    ''' <summary>
    ''' MarkerSize, MarkerSizeLasair and SearchRadius are written as they are. A 0 written here
    ''' comes back as 3 through ApplyDefault on the next load.
    ''' </summary>
    Private Sub WriteZTFlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(ZTFlcgRoot)

        XmWriter.WriteXmValue(ZTFlcg_StarName, ZTFlcg.StarName)
        XmWriter.WriteXmValue(ZTFlcg_IrsaIsSource, ZTFlcg.IrsaIsSource)
        XmWriter.WriteXmValue(ZTFlcg_DiffMag, ZTFlcg.DiffMag)
        XmWriter.WriteXmValue(ZTFlcg_rFilter, ZTFlcg.rFilter)
        XmWriter.WriteXmValue(ZTFlcg_gFilter, ZTFlcg.gFilter)
        XmWriter.WriteXmValue(ZTFlcg_iFilter, ZTFlcg.iFilter)
        XmWriter.WriteXmValue(ZTFlcg_rLasairFilter, ZTFlcg.rLasairFilter)
        XmWriter.WriteXmValue(ZTFlcg_gLasairFilter, ZTFlcg.gLasairFilter)
        XmWriter.WriteXmValue(ZTFlcg_ShowMagErrorBars, ZTFlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(ZTFlcg_ShowMagErrorBarsLasair, ZTFlcg.ShowMagErrorBarsLasair)
        XmWriter.WriteXmValue(ZTFlcg_MarkerSize, ZTFlcg.MarkerSize)
        XmWriter.WriteXmValue(ZTFlcg_MarkerSizeLasair, ZTFlcg.MarkerSizeLasair)

        XmWriter.WriteXmValue(ZTFlcg_UsedStarNamesList, String.Join(",", ZTFlcg.UsedStarNamesList))

        XmWriter.WriteXmValue(ZTFlcg_SearchRadius, ZTFlcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Apart from ASASSN, NSVS is the only section here whose search radius is a Double. Its
    ''' fallback is 2, so a stored 0 loads as 2 and a stored 1.5 loads as 1.5.
    ''' </summary>
    Private Sub ReadNSVSlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(NSVSlcgRoot)

        NSVSlcg.StarName = XmReader.ReadProperty(NSVSlcg_StarName)
        NSVSlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(NSVSlcg_ShowMagErrorBars))
        NSVSlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(NSVSlcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(NSVSlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            NSVSlcg.UsedStarNamesList = r.ToList
        End If

        ' CDbl keeps the decimal part, so a radius such as 1.5 survives the round trip, unlike the
        ' Short radii of the other catalogues.
        NSVSlcg.SearchRadius = ApplyDefault(2, CDbl(XmReader.ReadProperty(NSVSlcg_SearchRadius)))

        ' Both quality flags have no initializer, and ToBooleanSafe loads them as False when the
        ' stored text is not "True" or "False". The two flags are independent, and nothing here
        ' stops both from being True.
        NSVSlcg.DefaultQuality = ToBooleanSafe(XmReader.ReadProperty(NSVSlcg_DefaultQuality))
        NSVSlcg.OteroQuality = ToBooleanSafe(XmReader.ReadProperty(NSVSlcg_OteroQuality))



    End Sub


    Private Sub WriteNSVSlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(NSVSlcgRoot)

        XmWriter.WriteXmValue(NSVSlcg_StarName, NSVSlcg.StarName)
        XmWriter.WriteXmValue(NSVSlcg_ShowMagErrorBars, NSVSlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(NSVSlcg_MarkerSize, NSVSlcg.MarkerSize)

        XmWriter.WriteXmValue(NSVSlcg_UsedStarNamesList, String.Join(",", NSVSlcg.UsedStarNamesList))

        ' The Double radius is written after the culture switch in SaveMemoryNow, so 1.5 is stored
        ' with a point as the decimal separator.
        XmWriter.WriteXmValue(NSVSlcg_SearchRadius, NSVSlcg.SearchRadius)

        XmWriter.WriteXmValue(NSVSlcg_DefaultQuality, NSVSlcg.DefaultQuality)
        XmWriter.WriteXmValue(NSVSlcg_OteroQuality, NSVSlcg.OteroQuality)

        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' PanSTARRS uses 1 as the search-radius fallback instead of 3. Quality is a Double read
    ''' without any fallback, so a stored 0 quality stays 0 while a stored 0 marker size becomes 3.
    ''' </summary>
    Private Sub ReadPanSTARRSlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(PanSTARRSlcgRoot)

        PanSTARRSlcg.StarName = XmReader.ReadProperty(PanSTARRSlcg_StarName)
        PanSTARRSlcg.gFilter = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_gFilter))
        PanSTARRSlcg.rFilter = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_rFilter))
        PanSTARRSlcg.iFilter = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_iFilter))
        PanSTARRSlcg.zFilter = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_zFilter))
        PanSTARRSlcg.yFilter = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_yFilter))

        PanSTARRSlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(PanSTARRSlcg_ShowMagErrorBars))
        PanSTARRSlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(PanSTARRSlcg_MarkerSize))))
        PanSTARRSlcg.Quality = XmReader.ReadProperty(PanSTARRSlcg_Quality)

        Dim Values As String = XmReader.ReadProperty(PanSTARRSlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            PanSTARRSlcg.UsedStarNamesList = r.ToList
        End If

        ' A stored "0" becomes 1, a stored "5" stays 5, and text that fails CShort skips the line
        ' so the radius keeps its current value.
        PanSTARRSlcg.SearchRadius = CShort(ApplyDefault(1, CShort(XmReader.ReadProperty(PanSTARRSlcg_SearchRadius))))

    End Sub

    Private Sub WritePanSTARRSlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(PanSTARRSlcgRoot)

        XmWriter.WriteXmValue(PanSTARRSlcg_StarName, PanSTARRSlcg.StarName)
        XmWriter.WriteXmValue(PanSTARRSlcg_gFilter, PanSTARRSlcg.gFilter)
        XmWriter.WriteXmValue(PanSTARRSlcg_rFilter, PanSTARRSlcg.rFilter)
        XmWriter.WriteXmValue(PanSTARRSlcg_iFilter, PanSTARRSlcg.iFilter)
        XmWriter.WriteXmValue(PanSTARRSlcg_zFilter, PanSTARRSlcg.zFilter)
        XmWriter.WriteXmValue(PanSTARRSlcg_yFilter, PanSTARRSlcg.yFilter)
        XmWriter.WriteXmValue(PanSTARRSlcg_ShowMagErrorBars, PanSTARRSlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(PanSTARRSlcg_MarkerSize, PanSTARRSlcg.MarkerSize)
        XmWriter.WriteXmValue(PanSTARRSlcg_Quality, PanSTARRSlcg.Quality)
        XmWriter.WriteXmValue(PanSTARRSlcg_UsedStarNamesList, String.Join(",", PanSTARRSlcg.UsedStarNamesList))
        XmWriter.WriteXmValue(PanSTARRSlcg_SearchRadius, PanSTARRSlcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' SkyMapper has six filter flags, u, v, g, r, i and z, all read with ToBooleanSafe. A file
    ''' written before one of them existed loads that flag as False.
    ''' </summary>
    Private Sub ReadSkyMapperlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(SkyMapperlcgRoot)

        SkyMapperlcg.StarName = XmReader.ReadProperty(SkyMapperlcg_StarName)
        SkyMapperlcg.uFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_uFilter))
        SkyMapperlcg.vFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_vFilter))
        SkyMapperlcg.gFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_gFilter))
        SkyMapperlcg.rFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_rFilter))
        SkyMapperlcg.iFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_iFilter))
        SkyMapperlcg.zFilter = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_zFilter))

        SkyMapperlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(SkyMapperlcg_ShowMagErrorBars))
        SkyMapperlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(SkyMapperlcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(SkyMapperlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            SkyMapperlcg.UsedStarNamesList = r.ToList
        End If

        ' The same fallback of 1 as the PanSTARRS radius: a stored 0 becomes 1, and any other
        ' whole number is kept.
        SkyMapperlcg.SearchRadius = CShort(ApplyDefault(1, CShort(XmReader.ReadProperty(SkyMapperlcg_SearchRadius))))

    End Sub

    Private Sub WriteSkyMapperlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(SkyMapperlcgRoot)

        XmWriter.WriteXmValue(SkyMapperlcg_StarName, SkyMapperlcg.StarName)
        XmWriter.WriteXmValue(SkyMapperlcg_uFilter, SkyMapperlcg.uFilter)
        XmWriter.WriteXmValue(SkyMapperlcg_vFilter, SkyMapperlcg.vFilter)
        XmWriter.WriteXmValue(SkyMapperlcg_gFilter, SkyMapperlcg.gFilter)
        XmWriter.WriteXmValue(SkyMapperlcg_rFilter, SkyMapperlcg.rFilter)
        XmWriter.WriteXmValue(SkyMapperlcg_iFilter, SkyMapperlcg.iFilter)
        XmWriter.WriteXmValue(SkyMapperlcg_zFilter, SkyMapperlcg.zFilter)

        XmWriter.WriteXmValue(SkyMapperlcg_ShowMagErrorBars, SkyMapperlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(SkyMapperlcg_MarkerSize, SkyMapperlcg.MarkerSize)

        XmWriter.WriteXmValue(SkyMapperlcg_UsedStarNamesList, String.Join(",", SkyMapperlcg.UsedStarNamesList))

        XmWriter.WriteXmValue(SkyMapperlcg_SearchRadius, SkyMapperlcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub

    Private Sub ReadCSDR2lcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(CSDR2lcgRoot)

        CSDR2lcg.StarName = XmReader.ReadProperty(CSDR2lcg_StarName)
        CSDR2lcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(CSDR2lcg_ShowMagErrorBars))
        CSDR2lcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(CSDR2lcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(CSDR2lcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            CSDR2lcg.UsedStarNamesList = r.ToList
        End If

        ' CShort rounds a fractional text value half to even, so a hand-edited "2.5" becomes 2 and
        ' "3.5" becomes 4. Only NSVS and ASAS-SN keep fractional radii, because they use CDbl and
        ' a Double field.
        CSDR2lcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(CSDR2lcg_SearchRadius))))

    End Sub

    ''' <summary>
    ''' Writes the five CSDR2 keys that its reader uses. The radius is a Short, so any fraction was
    ''' already dropped when it was loaded.
    ''' </summary>
    Private Sub WriteCSDR2lcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(CSDR2lcgRoot)

        XmWriter.WriteXmValue(CSDR2lcg_StarName, CSDR2lcg.StarName)
        XmWriter.WriteXmValue(CSDR2lcg_ShowMagErrorBars, CSDR2lcg.ShowMagErrorBars)

        XmWriter.WriteXmValue(CSDR2lcg_MarkerSize, CSDR2lcg.MarkerSize)

        XmWriter.WriteXmValue(CSDR2lcg_UsedStarNamesList, String.Join(",", CSDR2lcg.UsedStarNamesList))

        XmWriter.WriteXmValue(CSDR2lcg_SearchRadius, CSDR2lcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' WASP, HIP and CSDR2 have the same shape: a name, an error-bar flag, a marker size with
    ''' fallback 3, a name list, and a Short radius with fallback 3. A change to one of them is
    ''' usually wanted in all three.
    ''' </summary>
    Private Sub ReadWASPlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(WASPlcgRoot)

        WASPlcg.StarName = XmReader.ReadProperty(WASPlcg_StarName)
        WASPlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(WASPlcg_ShowMagErrorBars))
        WASPlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(WASPlcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(WASPlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            WASPlcg.UsedStarNamesList = r.ToList
        End If

        WASPlcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(WASPlcg_SearchRadius))))

    End Sub

    Private Sub WriteWASPlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(WASPlcgRoot)

        XmWriter.WriteXmValue(WASPlcg_StarName, WASPlcg.StarName)
        XmWriter.WriteXmValue(WASPlcg_ShowMagErrorBars, WASPlcg.ShowMagErrorBars)

        XmWriter.WriteXmValue(WASPlcg_MarkerSize, WASPlcg.MarkerSize)

        XmWriter.WriteXmValue(WASPlcg_UsedStarNamesList, String.Join(",", WASPlcg.UsedStarNamesList))

        XmWriter.WriteXmValue(WASPlcg_SearchRadius, WASPlcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub

    Private Sub ReadHIPlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(HIPlcgRoot)

        HIPlcg.StarName = XmReader.ReadProperty(HIPlcg_StarName)
        HIPlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(HIPlcg_ShowMagErrorBars))
        HIPlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(HIPlcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(HIPlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            HIPlcg.UsedStarNamesList = r.ToList
        End If

        HIPlcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(HIPlcg_SearchRadius))))

    End Sub

    Private Sub WriteHIPlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(HIPlcgRoot)

        XmWriter.WriteXmValue(HIPlcg_StarName, HIPlcg.StarName)
        XmWriter.WriteXmValue(HIPlcg_ShowMagErrorBars, HIPlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(HIPlcg_MarkerSize, HIPlcg.MarkerSize)

        XmWriter.WriteXmValue(HIPlcg_UsedStarNamesList, String.Join(",", HIPlcg.UsedStarNamesList))

        XmWriter.WriteXmValue(HIPlcg_SearchRadius, HIPlcg.SearchRadius)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Kepler1 adds four flux and brightness flags after the shared fields. They are independent
    ''' Booleans, so a file can load with more than one of them True, or with all of them False.
    ''' </summary>
    Private Sub ReadKepler1lcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(Kepler1lcgRoot)

        Kepler1lcg.StarName = XmReader.ReadProperty(Kepler1lcg_StarName)
        Kepler1lcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(Kepler1lcg_ShowMagErrorBars))
        Kepler1lcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(Kepler1lcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(Kepler1lcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            Kepler1lcg.UsedStarNamesList = r.ToList
        End If

        Kepler1lcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(Kepler1lcg_SearchRadius))))

        Kepler1lcg.CorrectedFlux = ToBooleanSafe(XmReader.ReadProperty(Kepler1lcg_CorrectedFlux))
        Kepler1lcg.RawFlux = ToBooleanSafe(XmReader.ReadProperty(Kepler1lcg_RawFlux))
        Kepler1lcg.BrightnessMag = ToBooleanSafe(XmReader.ReadProperty(Kepler1lcg_BrightnessMag))
        Kepler1lcg.BrightnessFlux = ToBooleanSafe(XmReader.ReadProperty(Kepler1lcg_BrightnessFlux))

    End Sub

    ''' <summary>
    ''' The four flags are written as four separate keys. No single combined choice is stored.
    ''' </summary>
    Private Sub WriteKepler1lcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(Kepler1lcgRoot)

        XmWriter.WriteXmValue(Kepler1lcg_StarName, Kepler1lcg.StarName)
        XmWriter.WriteXmValue(Kepler1lcg_ShowMagErrorBars, Kepler1lcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(Kepler1lcg_MarkerSize, Kepler1lcg.MarkerSize)

        XmWriter.WriteXmValue(Kepler1lcg_UsedStarNamesList, String.Join(",", Kepler1lcg.UsedStarNamesList))

        XmWriter.WriteXmValue(Kepler1lcg_SearchRadius, Kepler1lcg.SearchRadius)

        XmWriter.WriteXmValue(Kepler1lcg_CorrectedFlux, Kepler1lcg.CorrectedFlux)
        XmWriter.WriteXmValue(Kepler1lcg_RawFlux, Kepler1lcg.RawFlux)
        XmWriter.WriteXmValue(Kepler1lcg_BrightnessMag, Kepler1lcg.BrightnessMag)
        XmWriter.WriteXmValue(Kepler1lcg_BrightnessFlux, Kepler1lcg.BrightnessFlux)

        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' TESS shares Kepler1's CorrectedFlux, RawFlux and BrightnessMag flags but uses a
    ''' BrightnessType enum instead of a BrightnessFlux flag.
    ''' </summary>
    Private Sub ReadTESSlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(TESSlcgRoot)

        TESSlcg.StarName = XmReader.ReadProperty(TESSlcg_StarName)
        TESSlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(TESSlcg_ShowMagErrorBars))
        TESSlcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(TESSlcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(TESSlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            TESSlcg.UsedStarNamesList = r.ToList
        End If

        ' Unlike the other catalogue readers, the TESS search radius has no ApplyDefault fallback.
        ' A stored 0 is loaded as 0.
        TESSlcg.SearchRadius = XmReader.ReadProperty(TESSlcg_SearchRadius)

        TESSlcg.CorrectedFlux = ToBooleanSafe(XmReader.ReadProperty(TESSlcg_CorrectedFlux))
        TESSlcg.RawFlux = ToBooleanSafe(XmReader.ReadProperty(TESSlcg_RawFlux))
        TESSlcg.BrightnessMag = ToBooleanSafe(XmReader.ReadProperty(TESSlcg_BrightnessMag))
        ' eBrightnessType starts at 1, so an unset type is 0, which is not a member. Text that
        ' does not convert keeps the current value, and nothing here replaces a 0.
        TESSlcg.BrightnessType = XmReader.ReadProperty(TESSlcg_BrightnessType)

    End Sub

    ''' <summary>
    ''' BrightnessType is written as its enum value. There is no BrightnessFlux key for TESS, unlike
    ''' Kepler1 and Gaia.
    ''' </summary>
    Private Sub WriteTESSlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(TESSlcgRoot)

        XmWriter.WriteXmValue(TESSlcg_StarName, TESSlcg.StarName)
        XmWriter.WriteXmValue(TESSlcg_ShowMagErrorBars, TESSlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(TESSlcg_MarkerSize, TESSlcg.MarkerSize)

        XmWriter.WriteXmValue(TESSlcg_UsedStarNamesList, String.Join(",", TESSlcg.UsedStarNamesList))

        XmWriter.WriteXmValue(TESSlcg_SearchRadius, TESSlcg.SearchRadius)

        XmWriter.WriteXmValue(TESSlcg_CorrectedFlux, TESSlcg.CorrectedFlux)
        XmWriter.WriteXmValue(TESSlcg_RawFlux, TESSlcg.RawFlux)
        XmWriter.WriteXmValue(TESSlcg_BrightnessMag, TESSlcg.BrightnessMag)
        XmWriter.WriteXmValue(TESSlcg_BrightnessType, TESSlcg.BrightnessType)

        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' The source and brightness choices are four separate flags. Nothing here stops SourceDR2 and
    ''' SourceEDR3 from both being True or both being False after a load.
    ''' </summary>
    Private Sub ReadGaialcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(GaialcgRoot)

        Gaialcg.StarName = XmReader.ReadProperty(Gaialcg_StarName)
        Gaialcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(Gaialcg_ShowMagErrorBars))
        Gaialcg.MarkerSize = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(Gaialcg_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(Gaialcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            Gaialcg.UsedStarNamesList = r.ToList
        End If

        Gaialcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(Gaialcg_SearchRadius))))

        Gaialcg.SourceDR2 = ToBooleanSafe(XmReader.ReadProperty(Gaialcg_SourceDR2))
        Gaialcg.SourceEDR3 = ToBooleanSafe(XmReader.ReadProperty(Gaialcg_SourceEDR3))
        Gaialcg.BrightnessMag = ToBooleanSafe(XmReader.ReadProperty(Gaialcg_BrightnessMag))
        Gaialcg.BrightnessFlux = ToBooleanSafe(XmReader.ReadProperty(Gaialcg_BrightnessFlux))

    End Sub

    Private Sub WriteGaialcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(GaialcgRoot)

        XmWriter.WriteXmValue(Gaialcg_StarName, Gaialcg.StarName)
        XmWriter.WriteXmValue(Gaialcg_ShowMagErrorBars, Gaialcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(Gaialcg_MarkerSize, Gaialcg.MarkerSize)

        XmWriter.WriteXmValue(Gaialcg_UsedStarNamesList, String.Join(",", Gaialcg.UsedStarNamesList))

        XmWriter.WriteXmValue(Gaialcg_SearchRadius, Gaialcg.SearchRadius)

        XmWriter.WriteXmValue(Gaialcg_SourceDR2, Gaialcg.SourceDR2)
        XmWriter.WriteXmValue(Gaialcg_SourceEDR3, Gaialcg.SourceEDR3)
        XmWriter.WriteXmValue(Gaialcg_BrightnessMag, Gaialcg.BrightnessMag)
        XmWriter.WriteXmValue(Gaialcg_BrightnessFlux, Gaialcg.BrightnessFlux)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' The ASAS keys use the ASAS_ prefix rather than ASASlcg_, and ASAS has no search radius.
    ''' </summary>
    Private Sub ReadASASlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(ASASlcgRoot)

        ASASlcg.StarName = XmReader.ReadProperty(ASAS_StarName)
        ASASlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(ASAS_ShowMagErrorBars))
        ' The ASAS marker size is assigned directly without a fallback, so a stored 0 stays 0.
        ASASlcg.MarkerSize = XmReader.ReadProperty(ASAS_MarkerSize)

        Dim Values As String = XmReader.ReadProperty(ASAS_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            ASASlcg.UsedStarNamesList = r.ToList
        End If

    End Sub

    ''' <summary>
    ''' ASAS writes four keys, the fewest of the lcg writers: name, error-bar flag, marker size and
    ''' name list.
    ''' </summary>
    Private Sub WriteASASlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(ASASlcgRoot)

        XmWriter.WriteXmValue(ASAS_StarName, ASASlcg.StarName)
        XmWriter.WriteXmValue(ASAS_ShowMagErrorBars, ASASlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(ASAS_MarkerSize, ASASlcg.MarkerSize)

        XmWriter.WriteXmValue(ASAS_UsedStarNamesList, String.Join(",", ASASlcg.UsedStarNamesList))

        XmWriter.WriteEndNode()

    End Sub
    ''' <summary>
    ''' ASASSN reads its radius before the display settings, and its marker size falls back to 4
    ''' rather than 3. A stored 0 radius loads as 0.1, and a stored 0.25 stays 0.25.
    ''' </summary>
    Private Sub ReadASASSNlcgProperties()
        On Error Resume Next

        XmReader.MoveToSection(ASASSNlcgRoot)

        ASASSNlcg.StarName = XmReader.ReadProperty(ASASSN_StarName)
        ' This search radius is a Double with fallback 0.1, so fractional radii survive. Most
        ' other catalogue radii here are Short and lose any fraction.
        ASASSNlcg.SearchRadius = ApplyDefault(0.1, CDbl(XmReader.ReadProperty(ASASSN_SearchRadius)))
        ASASSNlcg.ShowMagErrorBars = ToBooleanSafe(XmReader.ReadProperty(ASASSN_ShowMagErrorBars))
        ASASSNlcg.MarkerSize = CShort(ApplyDefault(4, CShort(XmReader.ReadProperty(ASASSN_MarkerSize))))

        Dim Values As String = XmReader.ReadProperty(ASASSN_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            ASASSNlcg.UsedStarNamesList = r.ToList
        End If

    End Sub

    Private Sub WriteASASSNlcgProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(ASASSNlcgRoot)

        XmWriter.WriteXmValue(ASASSN_StarName, ASASSNlcg.StarName)
        XmWriter.WriteXmValue(ASASSN_SearchRadius, ASASSNlcg.SearchRadius)
        XmWriter.WriteXmValue(ASASSN_ShowMagErrorBars, ASASSNlcg.ShowMagErrorBars)
        XmWriter.WriteXmValue(ASASSN_MarkerSize, ASASSNlcg.MarkerSize)

        XmWriter.WriteXmValue(ASASSN_UsedStarNamesList, String.Join(",", ASASSNlcg.UsedStarNamesList))

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Restores the export choices. ExportObsSelectorRB is kept as text, and the six field indices
    ''' are Shorts with no fallback, so an index whose text does not convert keeps its previous
    ''' value.
    ''' </summary>
    Private Sub ReadExportProperties()
        On Error Resume Next

        XmReader.MoveToSection(ExportFormRoot)

        ExportForm.ExportObsSelectorRB = XmReader.ReadProperty(ExportObsSelectorRB)
        ExportForm.ExportObsFilePath = XmReader.ReadProperty(ExportObsFilePath)
        ExportForm.ExportPerfilePath = XmReader.ReadProperty(ExportPerFilePath)
        ExportForm.ExportSeparator = XmReader.ReadProperty(ExportSeparator)
        ExportForm.ExportPerSeparator = XmReader.ReadProperty(ExportPerSeparator)
        ExportForm.ExportSkipFainterThan = ToBooleanSafe(XmReader.ReadProperty(ExportSkipFainterThan))

        ExportForm.ExportField1Index = XmReader.ReadProperty(ExportField1Index)
        ExportForm.ExportField2Index = XmReader.ReadProperty(ExportField2Index)
        ExportForm.ExportField3Index = XmReader.ReadProperty(ExportField3Index)
        ExportForm.ExportField4Index = XmReader.ReadProperty(ExportField4Index)
        ExportForm.ExportField5Index = XmReader.ReadProperty(ExportField5Index)
        ExportForm.ExportField6Index = XmReader.ReadProperty(ExportField6Index)

        ExportForm.WWZExportFolder = XmReader.ReadProperty(ExportWWZFolder)

    End Sub

    ''' <summary>
    ''' Named differently from its reader, ReadExportProperties, but it writes the same thirteen
    ''' keys that the reader looks up.
    ''' </summary>
    Private Sub WriteExportFormProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(ExportFormRoot)

        XmWriter.WriteXmValue(ExportObsSelectorRB, ExportForm.ExportObsSelectorRB)
        XmWriter.WriteXmValue(ExportObsFilePath, ExportForm.ExportObsFilePath)
        XmWriter.WriteXmValue(ExportPerFilePath, ExportForm.ExportPerfilePath)
        XmWriter.WriteXmValue(ExportSeparator, ExportForm.ExportSeparator)
        XmWriter.WriteXmValue(ExportPerSeparator, ExportForm.ExportPerSeparator)
        XmWriter.WriteXmValue(ExportSkipFainterThan, ExportForm.ExportSkipFainterThan)

        XmWriter.WriteXmValue(ExportField1Index, ExportForm.ExportField1Index)
        XmWriter.WriteXmValue(ExportField2Index, ExportForm.ExportField2Index)
        XmWriter.WriteXmValue(ExportField3Index, ExportForm.ExportField3Index)
        XmWriter.WriteXmValue(ExportField4Index, ExportForm.ExportField4Index)
        XmWriter.WriteXmValue(ExportField5Index, ExportForm.ExportField5Index)
        XmWriter.WriteXmValue(ExportField6Index, ExportForm.ExportField6Index)

        XmWriter.WriteXmValue(ExportWWZFolder, ExportForm.WWZExportFolder)


        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' CommentField is both a key constant and a member name. On the right of the assignment it is
    ''' the constant; on the left it is the member of cCleanReportFiles.
    ''' </summary>
    Private Sub ReadCleanReportFiles()
        On Error Resume Next

        XmReader.MoveToSection(CleanReportLevelRoot)

        CleanReportFiles.CommentField = XmReader.ReadProperty(CommentField)
        ' "MarkFileAsCleaned" and CommentField are used as keys under both CleanReportLevelRoot
        ' and CleanAllReportLevelRoot. Each section reads them after selecting its own root
        ' element. The literal here must match the one in WriteCleanReportFiles.
        CleanReportFiles.MarkFileAsCleaned = ToBooleanSafe(XmReader.ReadProperty("MarkFileAsCleaned"))

    End Sub

    Private Sub WriteCleanReportFiles()
        On Error Resume Next

        XmWriter.WriteStartNode(CleanReportLevelRoot)

        XmWriter.WriteXmValue(CommentField, CleanReportFiles.CommentField)
        ' Same literal key as in ReadCleanReportFiles. Renaming it on one side only makes the flag
        ' read back as missing.
        XmWriter.WriteXmValue("MarkFileAsCleaned", CleanReportFiles.MarkFileAsCleaned)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Reads the same two keys as ReadCleanReportFiles plus CloseObsWinWhenCleaned, but under
    ''' CleanAllReportLevelRoot. The two forms therefore restore separate values.
    ''' </summary>
    Private Sub ReadCleanAllReportFiles()
        On Error Resume Next

        XmReader.MoveToSection(CleanAllReportLevelRoot)

        CleanAllReportFiles.CommentField = XmReader.ReadProperty(CommentField)
        CleanAllReportFiles.MarkFileAsCleaned = ToBooleanSafe(XmReader.ReadProperty("MarkFileAsCleaned"))
        CleanAllReportFiles.CloseObsWinWhenCleaned = ToBooleanSafe(XmReader.ReadProperty(CloseObsWinWhenCleaned))

    End Sub

    Private Sub WriteCleanAllReportFiles()
        On Error Resume Next

        XmWriter.WriteStartNode(CleanAllReportLevelRoot)

        XmWriter.WriteXmValue(CommentField, CleanAllReportFiles.CommentField)
        XmWriter.WriteXmValue("MarkFileAsCleaned", CleanAllReportFiles.MarkFileAsCleaned)
        XmWriter.WriteXmValue(CloseObsWinWhenCleaned, CleanAllReportFiles.CloseObsWinWhenCleaned)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' There are three fixed recipient slots, each with a checked flag and an address. The flags
    ''' and addresses are independent, so a slot can load as checked with no address. Subject and
    ''' Body here are the key constants of this class.
    ''' </summary>
    Private Sub ReadMailObsFileProperties()
        On Error Resume Next

        XmReader.MoveToSection(MailLevelRoot)

        MailObsFile.Recipient1Checked = ToBooleanSafe(XmReader.ReadProperty(Recipient1Checked))
        MailObsFile.Recipient2Checked = ToBooleanSafe(XmReader.ReadProperty(Recipient2Checked))
        MailObsFile.Recipient3Checked = ToBooleanSafe(XmReader.ReadProperty(Recipient3Checked))
        MailObsFile.Recipient1Address = XmReader.ReadProperty(Recipient1Address)
        MailObsFile.Recipient2Address = XmReader.ReadProperty(Recipient2Address)
        MailObsFile.Recipient3Address = XmReader.ReadProperty(Recipient3Address)
        MailObsFile.Subject = XmReader.ReadProperty(Subject)
        MailObsFile.Body = XmReader.ReadProperty(Body)
        ' The key is a literal rather than a named constant. It must match the one in
        ' WriteMailObsFileProperties.
        MailObsFile.MarkFileAsMailed = ToBooleanSafe(XmReader.ReadProperty("MarkFileAsMailed"))


    End Sub

    ''' <summary>
    ''' Writes all nine cMailObsFile members, with the addresses, subject and body stored as text.
    ''' </summary>
    Private Sub WriteMailObsFileProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(MailLevelRoot)

        XmWriter.WriteXmValue(Recipient1Checked, MailObsFile.Recipient1Checked)
        XmWriter.WriteXmValue(Recipient2Checked, MailObsFile.Recipient2Checked)
        XmWriter.WriteXmValue(Recipient3Checked, MailObsFile.Recipient3Checked)
        XmWriter.WriteXmValue(Recipient1Address, MailObsFile.Recipient1Address)
        XmWriter.WriteXmValue(Recipient2Address, MailObsFile.Recipient2Address)
        XmWriter.WriteXmValue(Recipient3Address, MailObsFile.Recipient3Address)
        XmWriter.WriteXmValue(Subject, MailObsFile.Subject)
        XmWriter.WriteXmValue(Body, MailObsFile.Body)
        XmWriter.WriteXmValue("MarkFileAsMailed", MailObsFile.MarkFileAsMailed)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' Most members are Strings and take the stored text as it is. Only RangeStart_DaysTime and
    ''' RangeEnd_DaysTime are Doubles, so they are the only values in this section whose load can
    ''' fail on format.
    ''' </summary>
    Private Sub ReadPeriodMethodProperties()
        On Error Resume Next

        XmReader.MoveToSection(PeriodMethodFormRoot)

        PeriodMethodForm.BaseSelectorRB = XmReader.ReadProperty(PeriodMethod_BaseSelectorRB)
        PeriodMethodForm.UnitSelectorRB = XmReader.ReadProperty(PeriodMethod_UnitSelectorRB)
        PeriodMethodForm.MethodSelectorRB = XmReader.ReadProperty(PeriodMethod_MethodSelectorRB)
        PeriodMethodForm.RangeStartTB = XmReader.ReadProperty(PeriodMethod_RangeStartTB)
        PeriodMethodForm.RangeEndTB = XmReader.ReadProperty(PeriodMethod_RangeEndTB)
        ' Assigning text cannot fail, so unless ReadProperty itself throws, whatever it returns
        ' for this key replaces the "1000" initializer, even when the file lacks the key.
        PeriodMethodForm.RangeResolutionTB = XmReader.ReadProperty(PeriodMethod_RangeResolutionTB)
        PeriodMethodForm.RangeStart_DaysTime = XmReader.ReadProperty(PeriodMethod_RangeStart_DaysTime)
        PeriodMethodForm.RangeEnd_DaysTime = XmReader.ReadProperty(PeriodMethod_RangeEnd_DaysTime)
        PeriodMethodForm.Nb = XmReader.ReadProperty(PeriodMethod_Nb)
        PeriodMethodForm.Nc = XmReader.ReadProperty(PeriodMethod_Nc)
        PeriodMethodForm.AoVNb = XmReader.ReadProperty(PeriodMethod_AoVNb)
        PeriodMethodForm.AoVNc = XmReader.ReadProperty(PeriodMethod_AoVNc)
        PeriodMethodForm.AoVTrNb = XmReader.ReadProperty(PeriodMethod_AoVTrNb)
        PeriodMethodForm.AoVTrNc = XmReader.ReadProperty(PeriodMethod_AoVTrNc)
        PeriodMethodForm.NbrHarmonics = XmReader.ReadProperty(PeriodMethod_NbrHarmonics)
        PeriodMethodForm.FALCNbrHarmonics = XmReader.ReadProperty(PeriodMethod_FALCNbrHarmonics)
        PeriodMethodForm.FALCObsMagError = XmReader.ReadProperty(PeriodMethod_FALCObsMagError)
        PeriodMethodForm.RensonDm = XmReader.ReadProperty(PeriodMethod_RensonDm)
        PeriodMethodForm.EEBLSNb = XmReader.ReadProperty(PeriodMethod_EEBLSNb)
        PeriodMethodForm.MinFrac = XmReader.ReadProperty(PeriodMethod_MinFrac)
        PeriodMethodForm.MaxFrac = XmReader.ReadProperty(PeriodMethod_MaxFrac)
        PeriodMethodForm.DecayConstant = XmReader.ReadProperty(PeriodMethod_DecayConstant)
        PeriodMethodForm.TimeDivisions = XmReader.ReadProperty(PeriodMethod_TimeDivisions)
        PeriodMethodForm.RayleighHarmonic = XmReader.ReadProperty(PeriodMethod_RayleighHarmonic)

    End Sub

    ''' <summary>
    ''' Writes all twenty-four cPeriodMethodForm members. The Strings go out as they were typed, and
    ''' the two Doubles go out after the culture switch in SaveMemoryNow.
    ''' </summary>
    Private Sub WritePeriodMethodProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(PeriodMethodFormRoot)

        XmWriter.WriteXmValue(PeriodMethod_BaseSelectorRB, PeriodMethodForm.BaseSelectorRB)
        XmWriter.WriteXmValue(PeriodMethod_UnitSelectorRB, PeriodMethodForm.UnitSelectorRB)
        XmWriter.WriteXmValue(PeriodMethod_MethodSelectorRB, PeriodMethodForm.MethodSelectorRB)

        XmWriter.WriteXmValue(PeriodMethod_RangeStartTB, PeriodMethodForm.RangeStartTB)
        XmWriter.WriteXmValue(PeriodMethod_RangeEndTB, PeriodMethodForm.RangeEndTB)
        XmWriter.WriteXmValue(PeriodMethod_RangeResolutionTB, PeriodMethodForm.RangeResolutionTB)

        XmWriter.WriteXmValue(PeriodMethod_RangeStart_DaysTime, PeriodMethodForm.RangeStart_DaysTime)
        XmWriter.WriteXmValue(PeriodMethod_RangeEnd_DaysTime, PeriodMethodForm.RangeEnd_DaysTime)

        XmWriter.WriteXmValue(PeriodMethod_Nb, PeriodMethodForm.Nb)
        XmWriter.WriteXmValue(PeriodMethod_Nc, PeriodMethodForm.Nc)
        XmWriter.WriteXmValue(PeriodMethod_AoVNb, PeriodMethodForm.AoVNb)
        XmWriter.WriteXmValue(PeriodMethod_AoVNc, PeriodMethodForm.AoVNc)
        XmWriter.WriteXmValue(PeriodMethod_AoVTrNb, PeriodMethodForm.AoVTrNb)
        XmWriter.WriteXmValue(PeriodMethod_AoVTrNc, PeriodMethodForm.AoVTrNc)

        XmWriter.WriteXmValue(PeriodMethod_NbrHarmonics, PeriodMethodForm.NbrHarmonics)
        XmWriter.WriteXmValue(PeriodMethod_FALCNbrHarmonics, PeriodMethodForm.FALCNbrHarmonics)
        XmWriter.WriteXmValue(PeriodMethod_FALCObsMagError, PeriodMethodForm.FALCObsMagError)
        XmWriter.WriteXmValue(PeriodMethod_RensonDm, PeriodMethodForm.RensonDm)

        XmWriter.WriteXmValue(PeriodMethod_EEBLSNb, PeriodMethodForm.EEBLSNb)
        XmWriter.WriteXmValue(PeriodMethod_MinFrac, PeriodMethodForm.MinFrac)
        XmWriter.WriteXmValue(PeriodMethod_MaxFrac, PeriodMethodForm.MaxFrac)
        XmWriter.WriteXmValue(PeriodMethod_DecayConstant, PeriodMethodForm.DecayConstant)
        XmWriter.WriteXmValue(PeriodMethod_TimeDivisions, PeriodMethodForm.TimeDivisions)
        XmWriter.WriteXmValue(PeriodMethod_RayleighHarmonic, PeriodMethodForm.RayleighHarmonic)

        XmWriter.WriteEndNode()

    End Sub


    ''' <summary>
    ''' Dates and times are kept as text. The object list is rebuilt from a single property through
    ''' DeserializeEphemObjects.
    ''' </summary>
    Private Sub ReadTransitCalculatorProperties()
        On Error Resume Next

        XmReader.MoveToSection(TransitCalculatorRoot)

        TransitCalculatorForm.StartDate = XmReader.ReadProperty(TransitCalcuatorStartDate)
        TransitCalculatorForm.StartTime = XmReader.ReadProperty(TransitCalcuatorStartTime)
        TransitCalculatorForm.EndDate = XmReader.ReadProperty(TransitCalcuatorEndDate)
        TransitCalculatorForm.EndTime = XmReader.ReadProperty(TransitCalcuatorEndTime)
        TransitCalculatorForm.ObjectName = XmReader.ReadProperty(TransitCalculatorObjectName)

        ' The stored text is passed unchanged to DeserializeEphemObjects. If ReadProperty gives
        ' Nothing for this key, Text.Split throws there, and UsedObjects keeps its current list.
        Dim DeserializedStr As String = XmReader.ReadProperty(TransitCalculatorDataSource)

        ' If DeserializeEphemObjects throws, On Error Resume Next skips the assignment, and
        ' UsedObjects keeps its existing list.
        TransitCalculatorForm.UsedObjects = DeserializeEphemObjects(DeserializedStr)

    End Sub

    ''' <summary>
    ''' Writes five text values and then the whole object list under one key,
    ''' TransitCalculatorDataSource.
    ''' </summary>
    Private Sub WriteTransitCalculatorProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(TransitCalculatorRoot)

        XmWriter.WriteXmValue(TransitCalcuatorStartDate, TransitCalculatorForm.StartDate)
        XmWriter.WriteXmValue(TransitCalcuatorStartTime, TransitCalculatorForm.StartTime)
        XmWriter.WriteXmValue(TransitCalcuatorEndDate, TransitCalculatorForm.EndDate)
        XmWriter.WriteXmValue(TransitCalcuatorEndTime, TransitCalculatorForm.EndTime)
        XmWriter.WriteXmValue(TransitCalculatorObjectName, TransitCalculatorForm.ObjectName)

        ' Must produce the format that DeserializeEphemObjects in ReadTransitCalculatorProperties
        ' expects.
        XmWriter.WriteXmValue(TransitCalculatorDataSource, SerializeEphemObjects(TransitCalculatorForm.UsedObjects))

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' AddFixedPeriodValue is a Double with no fallback. The two unit flags are read with
    ''' ToBooleanSafe and load as False unless the stored text is "True".
    ''' </summary>
    Private Sub ReadCLEANestWBProperties()
        On Error Resume Next

        XmReader.MoveToSection(CLEANestWBFormRoot)


        CLEANestWBForm.AddFixedPeriodValue = XmReader.ReadProperty(AddFixedPeriodValue)
        CLEANestWBForm.AddFixedPeriodBaseIsDays = ToBooleanSafe(XmReader.ReadProperty(AddFixedPeriodBaseIsDays))
        CLEANestWBForm.AddFixedPeriodUnitIsFreq = ToBooleanSafe(XmReader.ReadProperty(AddFixedPeriodUnitIsFreq))

    End Sub
    Private Sub WriteCLEANestWBProperties()
        On Error Resume Next

        XmWriter.WriteStartNode(CLEANestWBFormRoot)

        XmWriter.WriteXmValue(AddFixedPeriodValue, CLEANestWBForm.AddFixedPeriodValue)
        XmWriter.WriteXmValue(AddFixedPeriodBaseIsDays, CLEANestWBForm.AddFixedPeriodBaseIsDays)
        XmWriter.WriteXmValue(AddFixedPeriodUnitIsFreq, CLEANestWBForm.AddFixedPeriodUnitIsFreq)

        XmWriter.WriteEndNode()

    End Sub

    ''' <summary>
    ''' ShowMagErrorBars starts True here and in every other lcg class. Every lcg reader loads it
    ''' through ToBooleanSafe, so text other than "True" or "False" replaces that True with False.
    ''' </summary>
    Public Class cASASlcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        ''' <summary>
        ''' Starts as an empty list, so String.Join in the writer has a list to join on the first
        ''' save. The reader replaces it only when the stored text is not empty.
        ''' </summary>
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cCSDR2lcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cGaialcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
        Public SourceDR2 As Boolean
        Public SourceEDR3 As Boolean
        Public BrightnessMag As Boolean
        Public BrightnessFlux As Boolean
    End Class

    Public Class cHIPlcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cKepler1lcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
        Public CorrectedFlux As Boolean
        Public RawFlux As Boolean
        Public BrightnessMag As Boolean
        Public BrightnessFlux As Boolean
    End Class

    Public Class cNSVSlcg
        Public StarName As String
        Public DefaultQuality As Boolean
        Public OteroQuality As Boolean
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Double
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cSkyMapperlcg
        Public StarName As String
        Public uFilter As Boolean
        Public vFilter As Boolean
        Public gFilter As Boolean
        Public rFilter As Boolean
        Public iFilter As Boolean
        Public zFilter As Boolean
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cWASPlcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cTESSlcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
        Public CorrectedFlux As Boolean
        Public RawFlux As Boolean
        Public BrightnessMag As Boolean
        Public BrightnessType As eBrightnessType
    End Class

    Public Class cASASSNlcg
        Public StarName As String
        Public SearchRadius As Double
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cCleanAllReportFiles
        Public CommentField As String
        Public MarkFileAsCleaned As Boolean
        Public CloseObsWinWhenCleaned As Boolean
    End Class

    ''' <summary>
    ''' LastClockTimeJD holds the full Julian Date here. Only the file copy is offset by 2450000.
    ''' </summary>
    Public Class cMainLevel
        Public Property LatestBelrenoLayoutFile As String
        Public Property LatestBelrenoOtherFile As String
        Public OptimizedRendering As Boolean = True
        ''' <summary>
        ''' Keep equal to the fallback in ReadMainLevelProperties.
        ''' </summary>
        Public OptimizedRenderingTreshold As Long = 10000L
        Public TimeSignificantDigits As Short = 5
        Public FrequencySignificantDigits As Short = 5
        Public BrightnessSignificantDigits As Short = 3
        Public ThetaSignificantDigits As Short = 4
        Public PhaseSignificantDigits As Short
        Public EmailSMTP As String
        Public EmailPort As String
        Public EmailUserName As String
        ''' <summary>
        ''' Holds the decrypted text in memory. Only the copy in the file passes through Encrypt
        ''' when saved and Decrypt when loaded.
        ''' </summary>
        Public EmailPassWord As String
        Public EmailFromAddress As String
        Public EmailSSLChecked As Boolean
        Public EmailAuthenticateChecked As Boolean
        Public DoNotShowOutlierDeactivateUndoForm As Boolean
        Public OFDFilterIndex As Short
        ''' <summary>
        ''' Sixteen entries, the number of custom colour slots a Windows colour dialog offers.
        ''' 16777215 is &amp;HFFFFFF, which is white in that dialog's colour format, so unused slots
        ''' start white.
        ''' </summary>
        Public ColorDialogCustomColors As Integer() = {16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215, 16777215}
        Public ObsSetPropertiesFormTabPageSelectedIndex As Integer
        Public PhaseWinNbrBins As Integer
        Public PhaseWinNbrCovers As Integer
        Public DotSize As Integer
        Public ObsInfoCallOutTimeFormatIsDecimals As Boolean
        Public BrightnessBlackBorder As Boolean
        Public UseDotSize As Boolean
        Public CloseWithoutConfirmation As Boolean
        Public ByPassInternetCheck As Boolean
        Public LatestDaschAflagsHide As String
        Public LatestDaschQflagsHide As String
        Public ZTFLasairUserToken As String
        Public LastClockTimeJD As Double
    End Class

    ''' <summary>
    ''' Import settings for single observation sets: column layout, parsing options, and display
    ''' choices for the imported data.
    ''' </summary>
    Public Class cAddObsSet
        ''' <summary>
        ''' An explicit False, the same as the Boolean default. ReadAddObsSet keeps it when CBool
        ''' cannot convert the stored text.
        ''' </summary>
        Public CollapseZone1_Visible As Boolean = False
        Public CollapseZone2_Visible As Boolean = False
        Public LatestImportFile As String
        Public Description As String
        Public Observer As String
        Public MagColorName As String
        Public MagErrorColorName As String
        Public MagDotSize As Integer
        Public ShowMagErrorBars As Boolean = True
        ''' <summary>
        ''' The number of ColumnAttributes entries that are saved and loaded. WriteAddObsSet writes
        ''' keys 0 to NbrColumns - 1, and ReadAddObsSet sizes the array from this count before
        ''' filling it.
        ''' </summary>
        Public Property NbrColumns As Short
        ''' <summary>
        ''' Nothing until ReadAddObsSet or SetColumnAttribute allocates it, so callers of
        ''' GetColumnAttribute depend on one of them having run.
        ''' </summary>
        Public ColumnAttributes As eColumnAttribute()
        Public ModifyFormatDataSource As eModifyFormatDataSource
        Public ModifyFormatSelectedFormat As eModifyFormatSelectedFormat
        Public ModifyFormatFixedFormat As eModifyFormatFixedFormat
        Public DelimiterIndex As Short
        Public LinuxFile As Boolean
        Public SkipRows As Boolean
        Public SkipRowsNbr As Short
        Public SkipStartingWith As Boolean
        Public SkipStartingWithText As String
        Public VariableStarName As String

        ''' <summary>
        ''' Grows the array as needed. Nothing becomes a one-element array, and an index past the
        ''' end extends it with ReDim Preserve to index + 1 elements. For example, a length of 2 and
        ''' an index of 4 give a length of 5, and slots 2 and 3 hold 0.
        ''' </summary>
        Public Sub SetColumnAttribute(cIndex As Short, ColType As eColumnAttribute)
            ' Allocating one slot first lets the length check on the next line work on an array
            ' that started as Nothing.
            If ColumnAttributes Is Nothing Then ReDim ColumnAttributes(0)
            If cIndex >= ColumnAttributes.Length Then ReDim Preserve ColumnAttributes(cIndex)
            ColumnAttributes(cIndex) = ColType
        End Sub

        ''' <summary>
        ''' No bounds check. The index must be below ColumnAttributes.Length, and the array must not
        ''' be Nothing.
        ''' </summary>
        Public Function GetColumnAttribute(index As Short) As eColumnAttribute
            Return ColumnAttributes(index)
        End Function

        Public Function GetStringFromAttribute(ColAttr As eColumnAttribute) As String
            Select Case ColAttr
                Case eColumnAttribute.cTime
                    Return ""
                Case eColumnAttribute.cMag
                    Return ""
                Case eColumnAttribute.cMagError
                    Return ""
                Case eColumnAttribute.cIgnore
                    Return ""
                Case eColumnAttribute.cVisibility
                    Return ""
                Case eColumnAttribute.cFilter
                    Return ""
                Case eColumnAttribute.cObserver
                    Return ""
                Case Else
                    Return ""
            End Select
        End Function

        Public Function GetAttributeFromString(ColAttrStr As String) As eColumnAttribute
            Dim Result As eColumnAttribute
            Select Case ColAttrStr
                Case ""
                    Result = eColumnAttribute.cTime
                Case ""
                    Result = eColumnAttribute.cMag
                Case ""
                    Result = eColumnAttribute.cMagError
                Case ""
                    Result = eColumnAttribute.cIgnore
                Case ""
                    Result = eColumnAttribute.cVisibility
                Case ""
                    Result = eColumnAttribute.cFilter
                Case ""
                    Result = eColumnAttribute.cObserver
            End Select
            Return Result
        End Function

        ''' <summary>
        ''' NbrColumns is set on the AddObsSet held by My.Forms.Belreno.PM, while the attributes are
        ''' set on this instance. Mapping: 2 columns give time and magnitude, 3 add magnitude error,
        ''' 4 add filter, and exactly 5 add observer. With 6 columns only indices 0 to 3 are
        ''' assigned; below 2 none are.
        ''' </summary>
        Public Sub SetDefaultColumns(NbrCols As Short)
            My.Forms.Belreno.PM.AddObsSet.NbrColumns = NbrCols
            If NbrCols >= 2 Then
                ' Each call can grow the array but never shrinks it. Four columns on an array that
                ' was Nothing end with a length of 4. Three columns on an existing array of length
                ' 5 leave indices 3 and 4 with their old values.
                SetColumnAttribute(0, eColumnAttribute.cTime)
                SetColumnAttribute(1, eColumnAttribute.cMag)
            End If
            If NbrCols >= 3 Then SetColumnAttribute(2, eColumnAttribute.cMagError)
            If NbrCols >= 4 Then SetColumnAttribute(3, eColumnAttribute.cFilter)
            If NbrCols = 5 Then SetColumnAttribute(4, eColumnAttribute.cObserver)
        End Sub

        ''' <summary>
        ''' Values start at 1, so 0 in an array slot is not a member. The file stores these numbers.
        ''' </summary>
        Public Enum eColumnAttribute As Integer
            cTime = 1
            cMag = 2
            cMagError = 3
            cVisibility = 4
            cIgnore = 5
            cFilter = 6
            cObserver = 7
        End Enum

        ''' <summary>
        ''' No 0 member. ReadAddObsSet maps 0 to cClipboard.
        ''' </summary>
        Public Enum eModifyFormatDataSource As Integer
            cClipboard = 1
            cFile = 2
        End Enum

        ''' <summary>
        ''' Unlike the other enums here, 0 is a real member. An unset field therefore already means
        ''' cASASSN_Precomputed.
        ''' </summary>
        Public Enum eModifyFormatFixedFormat As Integer
            cASASSN_Precomputed = 0
            cASASSN_V = 1
            cASASSN_g = 2
            cASASSN_Vg = 3
            cAIP4Win2 = 4
            cLPAAVSO = 5
            cLPCBA = 6
            cAAVSODownload = 7
            cASAS = 8
            cAAVSOEFF = 9
        End Enum

        ''' <summary>
        ''' Starts at 1 like most enums here, so an unset field of this type is 0, which is not a
        ''' member.
        ''' </summary>
        Public Enum eModifyFormatSelectedFormat As Integer
            cFree = 1
            cFixed = 2
        End Enum
    End Class

    Public Class cPanSTARRSlcg
        Public StarName As String
        Public rFilter As Boolean
        Public gFilter As Boolean
        Public iFilter As Boolean
        Public zFilter As Boolean
        Public yFilter As Boolean
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public SearchRadius As Short
        Public Quality As Double
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cZTFlcg
        Public IrsaIsSource As Boolean
        Public DiffMag As Boolean
        Public StarName As String
        Public rFilter As Boolean
        Public gFilter As Boolean
        Public iFilter As Boolean
        Public rLasairFilter As Boolean
        Public gLasairFilter As Boolean
        Public ShowMagErrorBars As Boolean = True
        Public ShowMagErrorBarsLasair As Boolean = True
        Public MarkerSize As Short
        Public MarkerSizeLasair As Short
        Public SearchRadius As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cFALCWB
        Public FALCType As eFALCType
        Public Order As Integer
        Public MinPeriod As Double
        Public Increment As Double
        Public Steps As Integer
        Public DefaultMagError As Double
    End Class

    Public Class cCLEANestWBForm
        Public AddFixedPeriodValue As Double
        Public AddFixedPeriodBaseIsDays As Boolean
        Public AddFixedPeriodUnitIsFreq As Boolean
    End Class

    Public Class cExportForm
        Public ExportObsSelectorRB As String
        Public ExportObsFilePath As String
        Public ExportPerfilePath As String
        Public ExportSeparator As String
        Public ExportPerSeparator As String
        Public ExportSkipFainterThan As Boolean
        Public ExportField1Index As Short
        Public ExportField2Index As Short
        Public ExportField3Index As Short
        Public ExportField4Index As Short
        Public ExportField5Index As Short
        Public ExportField6Index As Short
        Public WWZExportFolder As String
    End Class

    Public Class cAAVSOlcg
        Public StarName As String
        Public FromDate As String
        Public ToDate As String
        Public ObsCodeFilter As String
        Public BandsFilter As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
        Public UsedStarNamesList As New List(Of String)
    End Class

    Public Class cAddMultiObsSet
        Public DataSource As String
        Public ColumnFormat As eColumFormat
        Public SkipFirstChecked As Boolean
        Public SkipStartingWithChecked As Boolean
        Public SkipFirstUD As Integer
        Public SkipStartingWithTB As String
        ''' <summary>
        ''' The type is the enum cSkipCriterium declared below in this class, despite its c prefix.
        ''' </summary>
        Public SkipCriterium As cSkipCriterium
        Public GapSize As Double
        Public ChangeValueColumnUD As Integer
        Public DelimiterIndex As Short
        Public HelioCorrected As Boolean
        Public LinuxFile As Boolean
    End Class

    Public Class cCleanReportFiles
        Public CommentField As String
        Public MarkFileAsCleaned As Boolean
    End Class

    Public Class cLCWB
        Public MagColorName As String
        Public MagErrorColorName As String
        Public MagDotSize As Integer
        Public ShowMagErrorBars As Boolean
        Public BinSize As Double
        Public BinSizeUnitIndex As Integer
        Public BinEach As Boolean
        Public GrayOutObsSets As Boolean
        Public PolyDegree As Integer
        Public PolyCurveSize As Integer
        Public PolyColorName As String
        Public LowessColorName As String
        Public LowessF As Integer
        Public LowessNSteps As Integer
        Public LowessCurveSize As Integer
        Public LowessConfidence As Integer
        Public SelectedTabPageIndex As Integer
    End Class

    Public Class cMailObsFile
        Public Recipient1Checked As Boolean
        Public Recipient2Checked As Boolean
        Public Recipient3Checked As Boolean
        Public Recipient1Address As String
        Public Recipient2Address As String
        Public Recipient3Address As String
        Public Subject As String
        Public Body As String
        Public MarkFileAsMailed As Boolean
    End Class

    ''' <summary>
    ''' Short limits each coordinate to -32768..32767. A stored value outside that range fails to
    ''' convert, and that property keeps its previous value.
    ''' </summary>
    Public Class cGeometry
        Public Property Top As Short
        Public Property Left As Short
        Public Property Width As Short
        Public Property Height As Short
        Public Property WindowState As FormWindowState
    End Class

    ''' <summary>
    ''' Range and method parameters are kept as the raw text of their input boxes. Loading them
    ''' cannot fail on number format; parsing happens wherever they are used.
    ''' </summary>
    Public Class cPeriodMethodForm
        Public BaseSelectorRB As String
        Public UnitSelectorRB As String
        Public MethodSelectorRB As String
        Public RangeStartTB As String
        Public RangeEndTB As String
        Public RangeResolutionTB As String = "1000"
        Public RangeStart_DaysTime As Double
        Public RangeEnd_DaysTime As Double
        Public Nb As String
        Public Nc As String
        Public AoVNb As String
        Public AoVNc As String
        Public AoVTrNb As String
        Public AoVTrNc As String
        Public NbrHarmonics As String
        Public FALCNbrHarmonics As String
        Public FALCObsMagError As String
        Public RensonDm As String
        Public MinFrac As String
        Public MaxFrac As String
        Public EEBLSNb As String
        Public RayleighHarmonic As String
        Public DecayConstant As String
        Public TimeDivisions As String
    End Class

    Public Class cTransitCalculatorForm
        Public StartDate As String
        Public StartTime As String
        Public EndDate As String
        Public EndTime As String
        Public ObjectName As String
        Public UsedObjects As New List(Of EphemObject)
    End Class

    ''' <summary>
    ''' A value type. Reading an element out of UsedObjects gives a copy, so changing a field means
    ''' replacing the whole element in the list.
    ''' </summary>
    Public Structure EphemObject
        ''' <summary>
        ''' SerializeEphemObjects writes Name, Epoch, E and E2 in this order, and
        ''' DeserializeEphemObjects reads them back by position. Reordering the fields in only one
        ''' of the two functions would shift every value in saved files.
        ''' </summary>
        Public Name As String
        Public Epoch As Double
        Public E As Double
        Public E2 As Double
    End Structure

    ''' <summary>
    ''' Chooses whether AddMultiObsSet splits data by GapSize or by a change in the column given by
    ''' ChangeValueColumnUD.
    ''' </summary>
    Public Enum cSkipCriterium As Integer
        cGapSize = 1
        cChangeValue = 2
    End Enum

    Public Enum eBrightnessType As Integer
        cMagnitude = 1
        cFlux = 2
        cNormalizedFlux = 3
    End Enum

    Public Enum eColumFormat As Integer
        cTwo = 1
        cThree = 2
        cThreeMagError = 3
        cFour = 4
    End Enum

    Public Enum eFALCType As Integer
        cRegular = 1
        cHarmonic = 2
        cAutomatic = 3
    End Enum

    ''' <summary>
    ''' Section and property keys of the settings file. Each value is the key's own name; the Write
    ''' and Read method of a section use the same constant, so each key is spelled in one place.
    ''' </summary>
    Private Const MainLevelRoot As String = "MainLevelRoot"
    Private Const MainLevel_LatestBelrenoLayoutFile As String = "MainLevel_LatestBelrenoLayoutFile"
    Private Const MainLevel_LatestBelrenoOtherFile As String = "MainLevel_LatestBelrenoOtherFile"
    Private Const MainLevel_OptimizedRendering As String = "MainLevel_OptimizedRendering"
    Private Const MainLevel_OptimizedRenderingTreshold As String = "MainLevel_OptimizedRenderingTreshold"
    Private Const MainLevel_TimeSignificantDigits As String = "MainLevel_TimeSignificantDigits"
    Private Const MainLevel_PhaseSignificantDigits As String = "MainLevel_PhaseSignificantDigits"
    Private Const MainLevel_FrequencySignificantDigits As String = "MainLevel_FrequencySignificantDigits"
    Private Const MainLevel_BrightnessSignificantDigits As String = "MainLevel_BrightnessSignificantDigits"
    Private Const MainLevel_ThetaSignificantDigits As String = "MainLevel_ThetaSignificantDigits"
    Private Const MainLevel_EmailSMTP As String = "MainLevel_EmailSMTP"
    Private Const MainLevel_EmailPort As String = "MainLevel_EmailPort"
    Private Const MainLevel_EmailUserName As String = "MainLevel_EmailUserName"
    Private Const MainLevel_EmailPassWord As String = "MainLevel_EmailPassWord"
    Private Const MainLevel_EmailFromAddress As String = "MainLevel_EmailFromAddress"
    Private Const MainLevel_EmailSSLChecked As String = "MainLevel_EmailSSLChecked"
    Private Const MainLevel_EmailAuthenticateChecked As String = "MainLevel_EmailAuthenticateChecked"
    Private Const MainLevel_LatestDaschAflagsHide As String = "MainLevel_LatestDaschAflagsHide"
    Private Const MainLevel_LatestDaschQflagsHide As String = "MainLevel_LatestDaschQflagsHide"
    Private Const MainLevel_OIFilterIndex As String = "MainLevel_OIFilterIndex"
    Private Const MainLevel_ColorDialogCustomColors As String = "MainLevel_ColorDialogCustomColors"
    Private Const MainLevel_ObsSetPropertiesFormTabPageSelectedIndex As String = "MainLevel_ObsSetPropertiesFormTabPageSelectedIndex"
    Private Const MainLevel_PhaseWinNbrBins As String = "MainLevel_PhaseWinNbrBins"
    Private Const MainLevel_PhaseWinNbrCovers As String = "MainLevel_PhaseWinNbrCovers"
    Private Const MainLevel_ObsInfoCallOutTimeFormatIsDecimals As String = "MainLevel_ObsInfoCallOutTimeFormatIsDecimals"
    Private Const MainLevel_DotSize As String = "MainLevel_DotSize"
    Private Const MainLevel_UseDotSize As String = "MainLevel_UseDotSize"
    Private Const MainLevel_CloseWithoutConfirmation As String = "MainLevel_CloseWithoutConfirmation"
    Private Const MainLevel_BrightnessBlackBorder As String = "MainLevel_BrightnessBlackBorder"
    Private Const MainLevel_LastClockTimeJD As String = "MainLevel_LastClockTimeJD"
    Private Const MainLevel_DoNotShowOutlierDeactivateUndoForm As String = "MainLevel_DoNotShowOutlierDeactivateUndoForm"
    Private Const MainLevel_ZTFLasairUserToken As String = "MainLevel_ZTFLasairUserToken"
    Private Const MainLevel_ByPassInternetCheck As String = "MainLevel_ByPassInternetCheck"
    Private Const MainLevel_VersionNbr As String = "MainLevel_VersionNbr"

    Private Const GeometryRoot As String = "GeometryRoot"
    Private Const Geometry_Top As String = "Geometry_Top"
    Private Const Geometry_Left As String = "Geometry_Left"
    Private Const Geometry_Width As String = "Geometry_Width"
    Private Const Geometry_Height As String = "Geometry_Height"
    Private Const Geometry_WindowState As String = "Geometry_WindowState"

    Private Const LCWBpropertiesRoot As String = "LCWBpropertiesRoot"
    Private Const LCWB_MagColorName As String = "LCWB_MagColorName"
    Private Const LCWB_MagErrorColorName As String = "LCWB_MagErrorColorName"
    Private Const LCWB_MagDotSize As String = "LCWB_MagDotSize"
    Private Const LCWB_ShowMagErrorBars As String = "LCWB_ShowMagErrorBars"
    Private Const LCWB_BinSize As String = "LCWB_BinSize"
    Private Const LCWB_BinSizeUnitIndex As String = "LCWB_BinSizeUnitIndex"
    Private Const LCWB_BinEach As String = "LCWB_BinEach"
    Private Const LCWB_GrayOutObsSets As String = "LCWB_GrayOutObsSets"
    Private Const LCWB_PolyDegree As String = "LCWB_PolyDegree"
    Private Const LCWB_PolyCurveSize As String = "LCWB_PolyCurveSize"
    Private Const LCWB_PolyColorName As String = "LCWB_PolyColorName"
    Private Const LCWB_LowessColorName As String = "LCWB_LowessColorName"
    Private Const LCWB_LowessF As String = "LCWB_LowessF"
    Private Const LCWB_LowessNSteps As String = "LCWB_LowessNSteps"
    Private Const LCWB_LowessCurveSize As String = "LCWB_LowessCurveSize"
    Private Const LCWB_LowessConfidence As String = "LCWB_LowessConfidence"
    Private Const LCWB_SelectedTabPageIndex As String = "LCWB_SelectedTabPageIndex"

    Private Const FALCWBpropertiesRoot As String = "FALCWBpropertiesRoot"
    Private Const FALCWB_FALCType As String = "FALCWB_FALCType"
    Private Const FALCWB_Order As String = "FALCWB_Order"
    Private Const FALCWB_MinPeriod As String = "FALCWB_MinPeriod"
    Private Const FALCWB_Increment As String = "FALCWB_Increment"
    Private Const FALCWB_Steps As String = "FALCWB_Steps"
    Private Const FALCWB_DefaultMagError As String = "FALCWB_DefaultMagError"

    Private Const AddObsSetRoot As String = "AddObsSetRoot"
    Private Const AddObsSet_ColumnAttributes As String = "AddObsSet_ColumnAttributes"
    Private Const AddObsSet_ModifyFormatDataSource As String = "AddObsSet_ModifyFormatDataSource"
    Private Const AddObsSet_ModifyFormatSelectedFormat As String = "AddObsSet_ModifyFormatSelectedFormat"
    Private Const AddObsSet_ModifyFormatFixedFormat As String = "AddObsSet_ModifyFormatFixedFormat"
    Private Const AddObsSet_DelimiterIndex As String = "AddObsSet_DelimiterIndex"
    Private Const AddObsSet_LinuxFile As String = "AddObsSet_LinuxFile"
    Private Const AddObsSet_SkipRows As String = "AddObsSet_SkipRows"
    Private Const AddObsSet_SkipRowsNbr As String = "AddObsSet_SkipRowsNbr"
    Private Const AddObsSet_SkipStartingWith As String = "AddObsSet_SkipStartingWith"
    Private Const AddObsSet_SkipStartingWithText As String = "AddObsSet_SkipStartingWithText"
    Private Const AddObsSet_CollapseZone1_Visible As String = "AddObsSet_CollapseZone1_Visible"
    Private Const AddObsSet_CollapseZone2_Visible As String = "AddObsSet_CollapseZone2_Visible"
    Private Const AddObsSet_LatestImportFile As String = "AddObsSet_LatestImportFile"
    Private Const AddObsSet_Description As String = "AddObsSet_Description"
    Private Const AddObsSet_Observer As String = "AddObsSet_Observer"
    Private Const AddObsSet_MagColorName As String = "AddObsSet_MagColorName"
    Private Const AddObsSet_MagErrorColorName As String = "AddObsSet_MagErrorColorName"
    Private Const AddObsSet_MagDotSize As String = "AddObsSet_MagDotSize"
    Private Const AddObsSet_ShowMagErrorBars As String = "AddObsSet_ShowMagErrorBars"
    Private Const AddObsSet_VariableStarName As String = "AddObsSet_VariableStarName"

    Private Const AddMultiObsSet_Root As String = "AddMultiObsSet_Root"
    Private Const AddMultiObsSet_DataSource As String = "AddMultiObsSet_DataSource"
    Private Const AddMultiObsSet_ColumnFormat As String = "AddMultiObsSet_ColumnFormat"
    Private Const AddMultiObsSet_SkipFirstChecked As String = "AddMultiObsSet_SkipFirstChecked"
    Private Const AddMultiObsSet_SkipStartingWithChecked As String = "AddMultiObsSet_SkipStartingWithChecked"
    Private Const AddMultiObsSet_SkipFirstUD As String = "AddMultiObsSet_SkipFirstUD"
    Private Const AddMultiObsSet_SkipStartingWithTB As String = "AddMultiObsSet_SkipStartingWithTB"
    Private Const AddMultiObsSet_SkipCriterium As String = "AddMultiObsSet_SkipCriterium"
    Private Const AddMultiObsSet_GapSize As String = "AddMultiObsSet_GapSize"
    Private Const AddMultiObsSet_ChangeValueColumnUD As String = "AddMultiObsSet_ChangeValueColumnUD"
    Private Const AddMultiObsSet_DelimiterIndex As String = "AddMultiObsSet_DelimiterIndex"
    Private Const AddMultiObsSet_HelioCorrected As String = "AddMultiObsSet_HelioCorrected"
    Private Const AddMultiObsSet_LinuxFile As String = "AddMultiObsSet_LinuxFile"

    Private Const AAVSOlcgRoot As String = "AAVSOlcgRoot"
    Private Const AAVSOlcg_StarName As String = "AAVSOlcg_StarName"
    Private Const AAVSOlcg_FromDate As String = "AAVSOlcg_FromDate"
    Private Const AAVSOlcg_ToDate As String = "AAVSOlcg_ToDate"
    Private Const AAVSOlcg_ObsCodeFilter As String = "AAVSOlcg_ObsCodeFilter"
    Private Const AAVSOlcg_BandsFilter As String = "AAVSOlcg_BandsFilter"
    Private Const AAVSOlcg_ShowMagErrorBars As String = "AAVSOlcg_ShowMagErrorBars"
    Private Const AAVSOlcg_MarkerSize As String = "AAVSOlcg_MarkerSize"
    Private Const AAVSOlcg_UsedStarNamesList As String = "AAVSOlcg_UsedStarNamesList"

    Private Const ZTFlcgRoot As String = "ZTFlcgRoot"
    Private Const ZTFlcg_StarName As String = "ZTFlcg_StarName"
    Private Const ZTFlcg_IrsaIsSource As String = "ZTFlcg_IrsaIsSource"
    Private Const ZTFlcg_DiffMag As String = "ZTFlcg_DiffMag"
    Private Const ZTFlcg_rFilter As String = "ZTFlcg_rFilter"
    Private Const ZTFlcg_gFilter As String = "ZTFlcg_gFilter"
    Private Const ZTFlcg_iFilter As String = "ZTFlcg_iFilter"
    Private Const ZTFlcg_rLasairFilter As String = "ZTFlcg_rLasairFilter"
    Private Const ZTFlcg_gLasairFilter As String = "ZTFlcg_gLasairFilter"
    Private Const ZTFlcg_ShowMagErrorBars As String = "ZTFlcg_ShowMagErrorBars"
    Private Const ZTFlcg_ShowMagErrorBarsLasair As String = "ZTFlcg_ShowMagErrorBarsLasair"
    Private Const ZTFlcg_MarkerSize As String = "ZTFlcg_MarkerSize"
    Private Const ZTFlcg_MarkerSizeLasair As String = "ZTFlcg_MarkerSizeLasair"
    Private Const ZTFlcg_UsedStarNamesList As String = "ZTFlcg_UsedStarNamesList"
    Private Const ZTFlcg_SearchRadius As String = "ZTFlcg_SearchRadius"

    Private Const NSVSlcgRoot As String = "NSVSlcgRoot"
    Private Const NSVSlcg_StarName As String = "NSVSlcg_StarName"
    Private Const NSVSlcg_ShowMagErrorBars As String = "NSVSlcg_ShowMagErrorBars"
    Private Const NSVSlcg_MarkerSize As String = "NSVSlcg_MarkerSize"
    Private Const NSVSlcg_UsedStarNamesList As String = "NSVSlcg_UsedStarNamesList"
    Private Const NSVSlcg_SearchRadius As String = "NSVSlcg_SearchRadius"
    Private Const NSVSlcg_DefaultQuality As String = "NSVSlcg_DefaultQuality"
    Private Const NSVSlcg_OteroQuality As String = "NSVSlcg_OteroQuality"

    Private Const PanSTARRSlcgRoot As String = "PanSTARRSlcgRoot"
    Private Const PanSTARRSlcg_StarName As String = "PanSTARRSlcg_StarName"
    Private Const PanSTARRSlcg_gFilter As String = "PanSTARRSlcg_gFilter"
    Private Const PanSTARRSlcg_rFilter As String = "PanSTARRSlcg_rFilter"
    Private Const PanSTARRSlcg_iFilter As String = "PanSTARRSlcg_iFilter"
    Private Const PanSTARRSlcg_zFilter As String = "PanSTARRSlcg_zFilter"
    Private Const PanSTARRSlcg_yFilter As String = "PanSTARRSlcg_yFilter"
    Private Const PanSTARRSlcg_ShowMagErrorBars As String = "PanSTARRSlcg_ShowMagErrorBars"
    Private Const PanSTARRSlcg_MarkerSize As String = "PanSTARRSlcg_MarkerSize"
    Private Const PanSTARRSlcg_Quality As String = "PanSTARRSlcg_Quality"
    Private Const PanSTARRSlcg_UsedStarNamesList As String = "PanSTARRSlcg_UsedStarNamesList"
    Private Const PanSTARRSlcg_SearchRadius As String = "PanSTARRSlcg_SearchRadius"

    Private Const SkyMapperlcgRoot As String = "SkyMapperlcgRoot"
    Private Const SkyMapperlcg_StarName As String = "SkyMapperlcg_StarName"
    Private Const SkyMapperlcg_uFilter As String = "SkyMapperlcg_uFilter"
    Private Const SkyMapperlcg_vFilter As String = "SkyMapperlcg_vFilter"
    Private Const SkyMapperlcg_gFilter As String = "SkyMapperlcg_gFilter"
    Private Const SkyMapperlcg_rFilter As String = "SkyMapperlcg_rFilter"
    Private Const SkyMapperlcg_iFilter As String = "SkyMapperlcg_iFilter"
    Private Const SkyMapperlcg_zFilter As String = "SkyMapperlcg_zFilter"
    Private Const SkyMapperlcg_ShowMagErrorBars As String = "SkyMapperlcg_ShowMagErrorBars"
    Private Const SkyMapperlcg_MarkerSize As String = "SkyMapperlcg_MarkerSize"
    Private Const SkyMapperlcg_UsedStarNamesList As String = "SkyMapperlcg_UsedStarNamesList"
    Private Const SkyMapperlcg_SearchRadius As String = "SkyMapperlcg_SearchRadius"

    Private Const CSDR2lcgRoot As String = "CSDR2lcgRoot"
    Private Const CSDR2lcg_StarName As String = "CSDR2lcg_StarName"
    Private Const CSDR2lcg_ShowMagErrorBars As String = "CSDR2lcg_ShowMagErrorBars"
    Private Const CSDR2lcg_MarkerSize As String = "CSDR2lcg_MarkerSize"
    Private Const CSDR2lcg_UsedStarNamesList As String = "CSDR2lcg_UsedStarNamesList"
    Private Const CSDR2lcg_SearchRadius As String = "CSDR2lcg_SearchRadius"

    Private Const WASPlcgRoot As String = "WASPlcgRoot"
    Private Const WASPlcg_StarName As String = "WASPlcg_StarName"
    Private Const WASPlcg_ShowMagErrorBars As String = "WASPlcg_ShowMagErrorBars"
    Private Const WASPlcg_MarkerSize As String = "WASPlcg_MarkerSize"
    Private Const WASPlcg_UsedStarNamesList As String = "WASPlcg_UsedStarNamesList"
    Private Const WASPlcg_SearchRadius As String = "WASPlcg_SearchRadius"

    Private Const HIPlcgRoot As String = "HIPlcgRoot"
    Private Const HIPlcg_StarName As String = "HIPlcg_StarName"
    Private Const HIPlcg_ShowMagErrorBars As String = "HIPlcg_ShowMagErrorBars"
    Private Const HIPlcg_MarkerSize As String = "HIPlcg_MarkerSize"
    Private Const HIPlcg_UsedStarNamesList As String = "HIPlcg_UsedStarNamesList"
    Private Const HIPlcg_SearchRadius As String = "HIPlcg_SearchRadius"

    Private Const Kepler1lcgRoot As String = "Kepler1lcgRoot"
    Private Const Kepler1lcg_StarName As String = "Kepler1lcg_StarName"
    Private Const Kepler1lcg_ShowMagErrorBars As String = "Kepler1lcg_ShowMagErrorBars"
    Private Const Kepler1lcg_MarkerSize As String = "Kepler1lcg_MarkerSize"
    Private Const Kepler1lcg_UsedStarNamesList As String = "Kepler1lcg_UsedStarNamesList"
    Private Const Kepler1lcg_SearchRadius As String = "Kepler1lcg_SearchRadius"
    Private Const Kepler1lcg_CorrectedFlux As String = "Kepler1lcg_CorrectedFlux"
    Private Const Kepler1lcg_RawFlux As String = "Kepler1lcg_RawFlux"
    Private Const Kepler1lcg_BrightnessMag As String = "Kepler1lcg_BrightnessMag"
    Private Const Kepler1lcg_BrightnessFlux As String = "Kepler1lcg_BrightnessFlux"

    Private Const TESSlcgRoot As String = "TESSlcgRoot"
    Private Const TESSlcg_StarName As String = "TESSlcg_StarName"
    Private Const TESSlcg_ShowMagErrorBars As String = "TESSlcg_ShowMagErrorBars"
    Private Const TESSlcg_MarkerSize As String = "TESSlcg_MarkerSize"
    Private Const TESSlcg_UsedStarNamesList As String = "TESSlcg_UsedStarNamesList"
    Private Const TESSlcg_SearchRadius As String = "TESSlcg_SearchRadius"
    Private Const TESSlcg_CorrectedFlux As String = "TESSlcg_CorrectedFlux"
    Private Const TESSlcg_RawFlux As String = "TESSlcg_RawFlux"
    Private Const TESSlcg_BrightnessMag As String = "TESSlcg_BrightnessMag"
    Private Const TESSlcg_BrightnessType As String = "TESSlcg_BrightnessType"

    Private Const GaialcgRoot As String = "GaialcgRoot"
    Private Const Gaialcg_StarName As String = "Gaialcg_StarName"
    Private Const Gaialcg_ShowMagErrorBars As String = "Gaialcg_ShowMagErrorBars"
    Private Const Gaialcg_MarkerSize As String = "Gaialcg_MarkerSize"
    Private Const Gaialcg_UsedStarNamesList As String = "Gaialcg_UsedStarNamesList"
    Private Const Gaialcg_SearchRadius As String = "Gaialcg_SearchRadius"
    Private Const Gaialcg_SourceDR2 As String = "Gaialcg_SourceDR2"
    Private Const Gaialcg_SourceEDR3 As String = "Gaialcg_SourceEDR3"
    Private Const Gaialcg_BrightnessMag As String = "Gaialcg_BrightnessMag"
    Private Const Gaialcg_BrightnessFlux As String = "Gaialcg_BrightnessFlux"

    Private Const ASASlcgRoot As String = "ASASlcgRoot"
    Private Const ASAS_StarName As String = "ASAS_StarName"
    Private Const ASAS_ShowMagErrorBars As String = "ASAS_ShowMagErrorBars"
    Private Const ASAS_MarkerSize As String = "ASAS_MarkerSize"
    Private Const ASAS_UsedStarNamesList As String = "ASAS_UsedStarNamesList"

    Private Const ASASSNlcgRoot As String = "ASASSNlcgRoot"
    Private Const ASASSN_StarName As String = "ASASSN_StarName"
    Private Const ASASSN_SearchRadius As String = "ASASSN_SearchRadius"
    Private Const ASASSN_ShowMagErrorBars As String = "ASASSN_ShowMagErrorBars"
    Private Const ASASSN_MarkerSize As String = "ASASSN_MarkerSize"
    Private Const ASASSN_UsedStarNamesList As String = "ASASSN_UsedStarNamesList"

    Private Const ExportFormRoot As String = "ExportFormRoot"
    Private Const ExportObsSelectorRB As String = "ExportObsSelectorRB"
    Private Const ExportObsFilePath As String = "ExportObsFilePath"
    Private Const ExportPerFilePath As String = "ExportPerFilePath"
    Private Const ExportSeparator As String = "ExportSeparator"
    Private Const ExportPerSeparator As String = "ExportPerSeparator"
    Private Const ExportSkipFainterThan As String = "ExportSkipFainterThan"
    Private Const ExportField1Index As String = "ExportField1Index"
    Private Const ExportField2Index As String = "ExportField2Index"
    Private Const ExportField3Index As String = "ExportField3Index"
    Private Const ExportField4Index As String = "ExportField4Index"
    Private Const ExportField5Index As String = "ExportField5Index"
    Private Const ExportField6Index As String = "ExportField6Index"
    Private Const ExportWWZFolder As String = "ExportWWZFolder"

    Private Const CleanReportLevelRoot As String = "CleanReportLevelRoot"
    Private Const CommentField As String = "CommentField"

    Private Const CleanAllReportLevelRoot As String = "CleanAllReportLevelRoot"
    Private Const CloseObsWinWhenCleaned As String = "CloseObsWinWhenCleaned"

    Private Const MailLevelRoot As String = "MailLevelRoot"
    Private Const Recipient1Checked As String = "Recipient1Checked"
    Private Const Recipient2Checked As String = "Recipient2Checked"
    Private Const Recipient3Checked As String = "Recipient3Checked"
    Private Const Recipient1Address As String = "Recipient1Address"
    Private Const Recipient2Address As String = "Recipient2Address"
    Private Const Recipient3Address As String = "Recipient3Address"
    Private Const Subject As String = "Subject"
    Private Const Body As String = "Body"

    Private Const PeriodMethodFormRoot As String = "PeriodMethodFormRoot"
    Private Const PeriodMethod_BaseSelectorRB As String = "PeriodMethod_BaseSelectorRB"
    Private Const PeriodMethod_UnitSelectorRB As String = "PeriodMethod_UnitSelectorRB"
    Private Const PeriodMethod_MethodSelectorRB As String = "PeriodMethod_MethodSelectorRB"
    Private Const PeriodMethod_RangeStartTB As String = "PeriodMethod_RangeStartTB"
    Private Const PeriodMethod_RangeEndTB As String = "PeriodMethod_RangeEndTB"
    Private Const PeriodMethod_RangeResolutionTB As String = "PeriodMethod_RangeResolutionTB"
    Private Const PeriodMethod_RangeStart_DaysTime As String = "PeriodMethod_RangeStart_DaysTime"
    Private Const PeriodMethod_RangeEnd_DaysTime As String = "PeriodMethod_RangeEnd_DaysTime"
    Private Const PeriodMethod_Nb As String = "PeriodMethod_Nb"
    Private Const PeriodMethod_Nc As String = "PeriodMethod_Nc"
    Private Const PeriodMethod_AoVNb As String = "PeriodMethod_AoVNb"
    Private Const PeriodMethod_AoVNc As String = "PeriodMethod_AoVNc"
    Private Const PeriodMethod_AoVTrNb As String = "PeriodMethod_AoVTrNb"
    Private Const PeriodMethod_AoVTrNc As String = "PeriodMethod_AoVTrNc"
    Private Const PeriodMethod_NbrHarmonics As String = "PeriodMethod_NbrHarmonics"
    Private Const PeriodMethod_FALCNbrHarmonics As String = "PeriodMethod_FALCNbrHarmonics"
    Private Const PeriodMethod_FALCObsMagError As String = "PeriodMethod_FALCObsMagError"
    Private Const PeriodMethod_RensonDm As String = "PeriodMethod_RensonDm"
    Private Const PeriodMethod_EEBLSNb As String = "PeriodMethod_EEBLSNb"
    Private Const PeriodMethod_MinFrac As String = "PeriodMethod_MinFrac"
    Private Const PeriodMethod_MaxFrac As String = "PeriodMethod_MaxFrac"
    Private Const PeriodMethod_DecayConstant As String = "PeriodMethod_DecayConstant"
    Private Const PeriodMethod_TimeDivisions As String = "PeriodMethod_TimeDivisions"
    Private Const PeriodMethod_RayleighHarmonic As String = "PeriodMethod_RayleighHarmonic"

    Private Const TransitCalculatorRoot As String = "TransitCalculatorRoot"
    ''' <summary>
    ''' These four keys are spelled TransitCalcuator, while the root and the other two keys use
    ''' TransitCalculator. Existing files contain these exact values, so changing the spelling of a
    ''' value would make the stored dates and times read back as missing.
    ''' </summary>
    Private Const TransitCalcuatorStartDate As String = "TransitCalcuatorStartDate"
    Private Const TransitCalcuatorStartTime As String = "TransitCalcuatorStartTime"
    Private Const TransitCalcuatorEndDate As String = "TransitCalcuatorEndDate"
    Private Const TransitCalcuatorEndTime As String = "TransitCalcuatorEndTime"
    Private Const TransitCalculatorObjectName As String = "TransitCalculatorObjectName"
    Private Const TransitCalculatorDataSource As String = "TransitCalculatorDataSource"

    Private Const CLEANestWBFormRoot As String = "CLEANestWBFormRoot"
    Private Const AddFixedPeriodValue As String = "AddFixedPeriodValue"
    Private Const AddFixedPeriodBaseIsDays As String = "AddFixedPeriodBaseIsDays"
    Private Const AddFixedPeriodUnitIsFreq As String = "AddFixedPeriodUnitIsFreq"

    ''' <summary>
    ''' The registry value holding the settings file path, under HKEY_CURRENT_USER.
    ''' </summary>
    Private Const SettingsRegistryKey As String = "HKEY_CURRENT_USER\Software\Belreno"
    ''' <summary>
    ''' A registry value name, not an XML section, despite the Root suffix. GetSettingValue looks it
    ''' up under SettingsRegistryKey.
    ''' </summary>
    Private Const BelrenoSettingsFileRoot As String = "Belreno_Latest_SettingsFilePath"
    ''' <summary>
    ''' Culture with a point as decimal separator, used while the settings are written.
    ''' </summary>
    Private Const NeutralCulture As String = "en-US"

    ''' <summary>
    ''' Reads a text value from the program's registry key. A missing key or value gives Nothing.
    ''' </summary>
    Public Shared Function GetSettingValue(ValueName As String) As String
        ' If the registry value is stored with a numeric type, such as a DWORD, CStr turns it into
        ' its decimal text instead of returning Nothing.
        Return CStr(Microsoft.Win32.Registry.GetValue(SettingsRegistryKey, ValueName, Nothing))
    End Function

    ''' <summary>
    ''' "True"/"False" as written by Boolean.ToString; an empty or other text gives False.
    ''' </summary>
    Private Function ToBooleanSafe(Text As String) As Boolean
        Dim Result As Boolean
        ' Boolean.TryParse ignores letter case and surrounding white space, so "true" and " TRUE "
        ' give True, while "1", "yes" or Nothing give False.
        Return Boolean.TryParse(Text, Result) AndAlso Result
    End Function

    ''' <summary>
    ''' A stored 0 means "not set yet" and is replaced by DefaultValue.
    ''' </summary>
    Private Function ApplyDefault(DefaultValue As Double, Value As Double) As Double
        ' The comparison is exact: only a value equal to 0 is replaced, so 0.0001 or -2 are
        ' returned unchanged. Callers wrap the result in CShort or CInt, which converts the Double
        ' back. For example, ApplyDefault(3, 0) gives 3 and ApplyDefault(3, 5) gives 5.
        If Value = 0 Then Return DefaultValue
        Return Value
    End Function

    ''' <summary>
    ''' Comma-joined values; Deserialize reads them back.
    ''' </summary>
    Private Function Serialize(Values As Integer()) As String
        ' The sixteen initial colour entries give sixteen copies of 16777215 joined by commas,
        ' with no trailing comma.
        Return String.Join(",", Values)
    End Function

    ''' <summary>
    ''' Fills Values in place from a Serialize string; entries beyond either length are left alone.
    ''' </summary>
    Private Sub Deserialize(Text As String, Values As Integer())
        Dim Items As String() = Text.Split(","c)
        ' Only as many slots as both arrays share are touched. Six stored numbers change the first
        ' six of sixteen colours and leave the other ten, and twenty stored numbers fill all
        ' sixteen and ignore the last four.
        For I As Integer = 0 To Min(Items.Length, Values.Length) - 1
            ' There is no handler here, so a failing CInt returns control to the caller's On Error
            ' Resume Next after earlier slots have already been overwritten. For example, "1,2,x"
            ' sets slots 0 and 1 and leaves the rest as they were.
            Values(I) = CInt(Items(I))
        Next
    End Sub

    ''' <summary>
    ''' One "Name|Epoch|E|E2" entry per object, entries separated by ";". Numbers use the invariant
    ''' culture so the text reads back on any system.
    ''' </summary>
    Private Function SerializeEphemObjects(Objects As List(Of EphemObject)) As String
        ' The invariant culture and the "R" round-trip format write each Double with a point as
        ' the decimal separator, whatever the thread culture is. For example, Name "X", Epoch
        ' 2459000.5, E 1.25 and E2 0 give "X|2459000.5|1.25|0", and two objects are joined as
        ' "X|…;Y|…".
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        ' Name is inserted without escaping, so it must not contain "|" or ";" if
        ' DeserializeEphemObjects is to split it back into the same four fields.
        Return String.Join(";", Objects.Select(Function(o) String.Join("|", o.Name, o.Epoch.ToString("R", Inv), o.E.ToString("R", Inv), o.E2.ToString("R", Inv))))
    End Function

    ''' <summary>
    ''' Inverse of SerializeEphemObjects; an empty text gives an empty list.
    ''' </summary>
    Private Function DeserializeEphemObjects(Text As String) As List(Of EphemObject)
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Objects As New List(Of EphemObject)
        ' RemoveEmptyEntries drops empty pieces, so a trailing ";" or two ";" in a row add no
        ' object.
        For Each Entry As String In Text.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim Fields As String() = Entry.Split("|"c)
            ' Fields are taken by position, and fields beyond the fourth are ignored. An entry
            ' with fewer than four fields, or a number that does not parse, throws with no handler
            ' here. The whole list is then abandoned, and the caller keeps UsedObjects as it was.
            Objects.Add(New EphemObject With {.Name = Fields(0), .Epoch = Double.Parse(Fields(1), Inv), .E = Double.Parse(Fields(2), Inv), .E2 = Double.Parse(Fields(3), Inv)})
        Next
        Return Objects
    End Function

End Class
