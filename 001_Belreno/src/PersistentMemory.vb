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
    Public MainLevel As New cMainLevel
    Public Geometry As New cGeometry
    Public AddObsSet As New cAddObsSet
    Public AddMultiObsSet As New cAddMultiObsSet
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
    Public CleanReportFiles As New cCleanReportFiles
    Public CleanAllReportFiles As New cCleanAllReportFiles
    Public MailObsFile As New cMailObsFile
    Public LCWB As New cLCWB
    Public FALCWB As New cFALCWB
    Public PeriodMethodForm As New cPeriodMethodForm
    Public TransitCalculatorForm As New cTransitCalculatorForm
    Public CLEANestWBForm As New cCLEANestWBForm

    ''' <summary>
    ''' PM class for serializing and deserialization based on XML
    ''' </summary>

    Private XmWriter As New XmWriter
    Private XmReader As New XmReader

    ''' <summary>
    ''' Loads every settings section from the XML file into the public fields of this object.
    ''' Members whose property is missing or unparsable keep their current values.
    ''' </summary>
    Public Sub ReadMemoryFromFile()

        Try

            DebugLogger.Add(FormatMethodName("ReadMemoryFromFile"), "")

            BelrenoSettingsFile = GetSettingValue(BelrenoSettingsFileRoot)

            ' An empty setting, or one that points to a file that no longer exists, falls back to
            ' the settings file name in the documents folder.
            If BelrenoSettingsFile = Nothing OrElse Not FileIO.FileSystem.FileExists(BelrenoSettingsFile) Then

                BelrenoSettingsFile = Belreno.DocumentsFolder & BelrenoSettingsFileName

            End If

            XmReader.OpenXmlFile(BelrenoSettingsFile)

            ' Sections are read in exactly the order SaveMemoryNow writes them. A new section
            ' should be added at the same position in both lists.
            ReadMainLevelProperties() 'reading takes place in this SUB

            'Formgeometry

            ReadApplicationFormGeometry()

            ReadAddObsSet()
            ReadAddMultiObsSet()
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
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Writes every settings section to the XML file, in the same section order that
    ''' ReadMemoryFromFile reads them.
    ''' </summary>
    Public Sub SaveMemoryNow()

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

                BelrenoSettingsFile = Belreno.DocumentsFolder & BelrenoSettingsFileName

            End If

            XmWriter.OpenXmlFile(BelrenoSettingsFile)
            ' WriteHead must come before any section and WriteTail after the last, so every
            ' Start/EndParentElement pair sits between them.
            XmWriter.WriteHead()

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
            XmWriter.WriteTail()

        Catch ex As Exception

            ' A failure while opening or finishing the file is reported and the save is abandoned.
            ' Section writers absorb their own errors and never land here.
            LogException(ex, False)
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

        XmReader.ReadElement(MainLevelRoot)

        MainLevel.LatestBelrenoLayoutFile = XmReader.ReadProperty(MainLevel_LatestBelrenoLayoutFile)
        MainLevel.LatestBelrenoOtherFile = XmReader.ReadProperty(MainLevel_LatestBelrenoOtherFile)

        MainLevel.OptimizedRendering = ToBooleanSafe(XmReader.ReadProperty(MainLevel_OptimizedRendering))

        Dim OrtValueAsString As String = XmReader.ReadProperty(MainLevel_OptimizedRenderingTreshold)
        ' An empty string means the property is absent from the file. The fallback 10000 matches
        ' the initializer in cMainLevel, so an old file and a new session start alike.
        If OrtValueAsString = "" Then 'Default value is provided when property isn't yet present in the memory file
            MainLevel.OptimizedRenderingTreshold = 10000L
        Else
            MainLevel.OptimizedRenderingTreshold = OrtValueAsString
        End If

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

        MainLevel.EmailSMTP = XmReader.ReadProperty(MainLevel_EmailSMTP)
        MainLevel.EmailPort = XmReader.ReadProperty(MainLevel_EmailPort)
        MainLevel.EmailUserName = XmReader.ReadProperty(MainLevel_EmailUserName)
        ' The stored password is in encrypted form and is decrypted here. This call must stay
        ' paired with EncryptString in WriteMainLevelProperties, or the saved value cannot be read
        ' back.
        MainLevel.EmailPassWord = DecryptString(XmReader.ReadProperty(MainLevel_EmailPassWord))
        MainLevel.EmailFromAddress = XmReader.ReadProperty(MainLevel_EmailFromAddress)
        MainLevel.EmailSSLChecked = ToBooleanSafe(XmReader.ReadProperty(MainLevel_EmailSSLChecked))
        MainLevel.EmailAuthenticateChecked = ToBooleanSafe(XmReader.ReadProperty(MainLevel_EmailAuthenticateChecked))
        MainLevel.LatestDaschAflagsHide = XmReader.ReadProperty(MainLevel_LatestDaschAflagsHide)
        ' An empty value is replaced by the DaschAflagsHide constant. As a result, clearing the
        ' field and saving does not persist an empty filter; it reverts to the constant on the
        ' next start.
        If MainLevel.LatestDaschAflagsHide = "" Then MainLevel.LatestDaschAflagsHide = DaschAflagsHide

        MainLevel.LatestDaschQflagsHide = XmReader.ReadProperty(MainLevel_LatestDaschQflagsHide)
        If MainLevel.LatestDaschQflagsHide = "" Then MainLevel.LatestDaschQflagsHide = DaschQflagsHide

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
        MainLevel.ZTFLasairUserToken = DecryptString(XmReader.ReadProperty(MainLevel_ZTFLasairUserToken))
        MainLevel.ByPassInternetCheck = ToBooleanSafe(XmReader.ReadProperty(MainLevel_ByPassInternetCheck))

        DebugLogger.Add(FormatMethodName("ReadMemory_MainLevel"), MainLevelRoot & MainLevel.LastClockTimeJD.ToString)

    End Sub

    Private Sub WriteMainLevelProperties()
        ' With On Error Resume Next, a property that fails to write is skipped and the rest of the
        ' section is still written. This method never raises an error to SaveMemoryNow.
        On Error Resume Next

        XmWriter.StartParentElement(MainLevelRoot)

        ' The product version is written on every save but is not read back by
        ' ReadMainLevelProperties.
        XmWriter.WriteProperty(MainLevel_VersionNbr, Belreno.BelrenoProductVersion)

        XmWriter.WriteProperty(MainLevel_LatestBelrenoLayoutFile, MainLevel.LatestBelrenoLayoutFile)
        XmWriter.WriteProperty(MainLevel_LatestBelrenoOtherFile, MainLevel.LatestBelrenoOtherFile)

        ' Booleans are written as "True"/"False" text, which ToBooleanSafe and CBool read back.
        XmWriter.WriteProperty(MainLevel_OptimizedRendering, MainLevel.OptimizedRendering.ToString)
        XmWriter.WriteProperty(MainLevel_OptimizedRenderingTreshold, MainLevel.OptimizedRenderingTreshold)

        XmWriter.WriteProperty(MainLevel_TimeSignificantDigits, MainLevel.TimeSignificantDigits)
        XmWriter.WriteProperty(MainLevel_PhaseSignificantDigits, MainLevel.PhaseSignificantDigits)
        XmWriter.WriteProperty(MainLevel_FrequencySignificantDigits, MainLevel.FrequencySignificantDigits)
        XmWriter.WriteProperty(MainLevel_BrightnessSignificantDigits, MainLevel.BrightnessSignificantDigits)
        XmWriter.WriteProperty(MainLevel_ThetaSignificantDigits, MainLevel.ThetaSignificantDigits)

        XmWriter.WriteProperty(MainLevel_EmailSMTP, MainLevel.EmailSMTP)
        XmWriter.WriteProperty(MainLevel_EmailPort, MainLevel.EmailPort)
        XmWriter.WriteProperty(MainLevel_EmailUserName, MainLevel.EmailUserName)
        XmWriter.WriteProperty(MainLevel_EmailPassWord, EncryptString(MainLevel.EmailPassWord))
        XmWriter.WriteProperty(MainLevel_EmailFromAddress, MainLevel.EmailFromAddress)
        XmWriter.WriteProperty(MainLevel_EmailSSLChecked, MainLevel.EmailSSLChecked)
        XmWriter.WriteProperty(MainLevel_EmailAuthenticateChecked, MainLevel.EmailAuthenticateChecked)

        XmWriter.WriteProperty(MainLevel_LatestDaschAflagsHide, MainLevel.LatestDaschAflagsHide)
        XmWriter.WriteProperty(MainLevel_LatestDaschQflagsHide, MainLevel.LatestDaschQflagsHide)
        XmWriter.WriteProperty(MainLevel_OIFilterIndex, MainLevel.OFDFilterIndex)

        ' Must stay the inverse of the Deserialize call in ReadMainLevelProperties, which fills
        ' the same Integer array.
        XmWriter.WriteProperty(MainLevel_ColorDialogCustomColors, Serialize(MainLevel.ColorDialogCustomColors))

        XmWriter.WriteProperty(MainLevel_PhaseWinNbrBins, MainLevel.PhaseWinNbrBins)
        XmWriter.WriteProperty(MainLevel_PhaseWinNbrCovers, MainLevel.PhaseWinNbrCovers)

        XmWriter.WriteProperty(MainLevel_ObsInfoCallOutTimeFormatIsDecimals, MainLevel.ObsInfoCallOutTimeFormatIsDecimals)

        XmWriter.WriteProperty(MainLevel_DotSize, MainLevel.DotSize)
        XmWriter.WriteProperty(MainLevel_UseDotSize, MainLevel.UseDotSize)
        XmWriter.WriteProperty(MainLevel_CloseWithoutConfirmation, MainLevel.CloseWithoutConfirmation)
        XmWriter.WriteProperty(MainLevel_BrightnessBlackBorder, MainLevel.BrightnessBlackBorder)
        ' The 2450000 offset is removed before saving, and the result is rounded to 5 decimals,
        ' which is 0.00001 day or about 0.86 s. A JD of 2459876.543214 is saved as "9876.54321".
        ' The read side adds the same offset back.
        XmWriter.WriteProperty(MainLevel_LastClockTimeJD, Round(MainLevel.LastClockTimeJD - 2450000.0#, 5).ToString)

        XmWriter.WriteProperty(MainLevel_DoNotShowOutlierDeactivateUndoForm, MainLevel.DoNotShowOutlierDeactivateUndoForm)
        XmWriter.WriteProperty(MainLevel_ZTFLasairUserToken, EncryptString(MainLevel.ZTFLasairUserToken))
        XmWriter.WriteProperty(MainLevel_ByPassInternetCheck, MainLevel.ByPassInternetCheck)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadApplicationFormGeometry()
        On Error Resume Next

        XmReader.ReadElement(GeometryRoot)

        Geometry.Top = XmReader.ReadProperty(Geometry_Top)
        Geometry.Left = XmReader.ReadProperty(Geometry_Left)
        Geometry.Width = XmReader.ReadProperty(Geometry_Width)
        Geometry.Height = XmReader.ReadProperty(Geometry_Height)

        Geometry.WindowState = XmReader.ReadProperty(Geometry_WindowState)

    End Sub

    Private Sub WriteApplicationFormGeometry()
        On Error Resume Next

        XmWriter.StartParentElement(GeometryRoot)

        XmWriter.WriteProperty(Geometry_Top, Geometry.Top)
        XmWriter.WriteProperty(Geometry_Left, Geometry.Left)
        XmWriter.WriteProperty(Geometry_Width, Geometry.Width)
        XmWriter.WriteProperty(Geometry_Height, Geometry.Height)
        XmWriter.WriteProperty(Geometry_WindowState, Geometry.WindowState)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadLCWBProperties()
        On Error Resume Next

        XmReader.ReadElement(LCWBpropertiesRoot)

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
        LCWB.LowessF = XmReader.ReadProperty(LCWB_LowessF)
        LCWB.LowessNSteps = XmReader.ReadProperty(LCWB_LowessNSteps)
        LCWB.LowessCurveSize = XmReader.ReadProperty(LCWB_LowessCurveSize)

        LCWB.LowessConfidence = XmReader.ReadProperty(LCWB_LowessConfidence)

        LCWB.SelectedTabPageIndex = XmReader.ReadProperty(LCWB_SelectedTabPageIndex)

    End Sub

    Private Sub WriteLCWBProperties()
        On Error Resume Next

        XmWriter.StartParentElement(LCWBpropertiesRoot)

        XmWriter.WriteProperty(LCWB_MagColorName, LCWB.MagColorName)
        XmWriter.WriteProperty(LCWB_MagErrorColorName, LCWB.MagErrorColorName)
        XmWriter.WriteProperty(LCWB_MagDotSize, LCWB.MagDotSize)
        XmWriter.WriteProperty(LCWB_ShowMagErrorBars, LCWB.ShowMagErrorBars.ToString)

        XmWriter.WriteProperty(LCWB_BinSize, LCWB.BinSize)
        XmWriter.WriteProperty(LCWB_BinSizeUnitIndex, LCWB.BinSizeUnitIndex)
        XmWriter.WriteProperty(LCWB_BinEach, LCWB.BinEach.ToString)

        XmWriter.WriteProperty(LCWB_GrayOutObsSets, LCWB.GrayOutObsSets.ToString)

        XmWriter.WriteProperty(LCWB_PolyDegree, LCWB.PolyDegree)
        XmWriter.WriteProperty(LCWB_PolyCurveSize, LCWB.PolyCurveSize)
        XmWriter.WriteProperty(LCWB_PolyColorName, LCWB.PolyColorName.ToString)

        XmWriter.WriteProperty(LCWB_LowessColorName, LCWB.LowessColorName.ToString)
        XmWriter.WriteProperty(LCWB_LowessF, LCWB.LowessF)
        XmWriter.WriteProperty(LCWB_LowessNSteps, LCWB.LowessNSteps)
        XmWriter.WriteProperty(LCWB_LowessCurveSize, LCWB.LowessCurveSize)
        XmWriter.WriteProperty(LCWB_LowessConfidence, LCWB.LowessConfidence)

        XmWriter.WriteProperty(LCWB_SelectedTabPageIndex, LCWB.SelectedTabPageIndex)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadFALCWBProperties()
        On Error Resume Next

        XmReader.ReadElement(FALCWBpropertiesRoot)

        FALCWB.FALCType = XmReader.ReadProperty(FALCWB_FALCType)
        FALCWB.Order = XmReader.ReadProperty(FALCWB_Order)

        FALCWB.MinPeriod = XmReader.ReadProperty(FALCWB_MinPeriod)
        FALCWB.Increment = XmReader.ReadProperty(FALCWB_Increment)
        FALCWB.Steps = XmReader.ReadProperty(FALCWB_Steps)

        FALCWB.DefaultMagError = XmReader.ReadProperty(FALCWB_DefaultMagError)


    End Sub

    Private Sub WriteFALCWBProperties()
        On Error Resume Next

        XmWriter.StartParentElement(FALCWBpropertiesRoot)

        XmWriter.WriteProperty(FALCWB_FALCType, FALCWB.FALCType)
        XmWriter.WriteProperty(FALCWB_Order, FALCWB.Order)

        XmWriter.WriteProperty(FALCWB_MinPeriod, FALCWB.MinPeriod)
        XmWriter.WriteProperty(FALCWB_Increment, FALCWB.Increment)
        XmWriter.WriteProperty(FALCWB_Steps, FALCWB.Steps)

        XmWriter.WriteProperty(FALCWB_DefaultMagError, FALCWB.DefaultMagError)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadAddObsSet()
        On Error Resume Next

        XmReader.ReadElement(AddObsSetRoot)
        ' The count key is a literal "NbrColumns" and must match WriteAddObsSet exactly.
        AddObsSet.NbrColumns = XmReader.ReadProperty("NbrColumns")
        ' When NbrColumns is missing it converts to nothing and stays 0. This ReDim then gives an
        ' empty array (0 To -1), and the loop below runs zero times. The check after the loop
        ' repairs that case.
        ReDim AddObsSet.ColumnAttributes(0 To AddObsSet.NbrColumns - 1)
        For I As Int16 = 0 To CShort(AddObsSet.NbrColumns - 1)
            ' Each column is stored under its own key: the AddObsSet_ColumnAttributes prefix
            ' followed by the column index, so there is "…0", "…1", and so on. The count in
            ' NbrColumns decides how many keys are read, so it must be written together with them.
            AddObsSet.ColumnAttributes(I) = AddObsSet.GetAttributeFromString(XmReader.ReadProperty(AddObsSet_ColumnAttributes & CStr(I)))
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

    Private Sub WriteAddObsSet()
        On Error Resume Next

        XmWriter.StartParentElement(AddObsSetRoot)
        XmWriter.WriteProperty("NbrColumns", AddObsSet.NbrColumns)
        For I As Int16 = 0 To CShort(AddObsSet.NbrColumns - 1)
            ' Column attributes are saved through GetStringFromAttribute, not as enum numbers.
            ' Reading them back depends on GetAttributeFromString mapping each of those strings
            ' back to the same member.
            XmWriter.WriteProperty(AddObsSet_ColumnAttributes & CStr(I), AddObsSet.GetStringFromAttribute(AddObsSet.ColumnAttributes(I)))
        Next I
        XmWriter.WriteProperty(AddObsSet_ModifyFormatDataSource, AddObsSet.ModifyFormatDataSource)
        XmWriter.WriteProperty(AddObsSet_ModifyFormatSelectedFormat, AddObsSet.ModifyFormatSelectedFormat)
        XmWriter.WriteProperty(AddObsSet_ModifyFormatFixedFormat, AddObsSet.ModifyFormatFixedFormat)
        XmWriter.WriteProperty(AddObsSet_DelimiterIndex, AddObsSet.DelimiterIndex)
        XmWriter.WriteProperty(AddObsSet_LinuxFile, AddObsSet.LinuxFile.ToString)
        XmWriter.WriteProperty(AddObsSet_SkipRows, AddObsSet.SkipRows.ToString)
        XmWriter.WriteProperty(AddObsSet_SkipRowsNbr, AddObsSet.SkipRowsNbr)
        XmWriter.WriteProperty(AddObsSet_SkipStartingWith, AddObsSet.SkipStartingWith)
        XmWriter.WriteProperty(AddObsSet_SkipStartingWithText, AddObsSet.SkipStartingWithText)

        XmWriter.WriteProperty(AddObsSet_CollapseZone1_Visible, AddObsSet.CollapseZone1_Visible.ToString)
        XmWriter.WriteProperty(AddObsSet_CollapseZone2_Visible, AddObsSet.CollapseZone2_Visible.ToString)

        XmWriter.WriteProperty(AddObsSet_LatestImportFile, AddObsSet.LatestImportFile)
        XmWriter.WriteProperty(AddObsSet_Description, AddObsSet.Description)
        XmWriter.WriteProperty(AddObsSet_Observer, AddObsSet.Observer)

        XmWriter.WriteProperty(AddObsSet_MagColorName, AddObsSet.MagColorName)
        XmWriter.WriteProperty(AddObsSet_MagErrorColorName, AddObsSet.MagErrorColorName)

        XmWriter.WriteProperty(AddObsSet_MagDotSize, AddObsSet.MagDotSize)
        XmWriter.WriteProperty(AddObsSet_ShowMagErrorBars, AddObsSet.ShowMagErrorBars)

        XmWriter.WriteProperty(AddObsSet_VariableStarName, AddObsSet.VariableStarName)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadAddMultiObsSet()
        On Error Resume Next

        XmReader.ReadElement(AddMultiObsSet_Root)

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

        AddMultiObsSet.HelioCorrected = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_HelioCorrected))
        AddMultiObsSet.LinuxFile = ToBooleanSafe(XmReader.ReadProperty(AddMultiObsSet_LinuxFile))

    End Sub

    Private Sub WriteAddMultiObsSet()
        On Error Resume Next

        XmWriter.StartParentElement(AddMultiObsSet_Root)

        XmWriter.WriteProperty(AddMultiObsSet_DataSource, AddMultiObsSet.DataSource)

        XmWriter.WriteProperty(AddMultiObsSet_ColumnFormat, AddMultiObsSet.ColumnFormat)
        XmWriter.WriteProperty(AddMultiObsSet_SkipFirstChecked, AddMultiObsSet.SkipFirstChecked)
        XmWriter.WriteProperty(AddMultiObsSet_SkipStartingWithChecked, AddMultiObsSet.SkipStartingWithChecked)

        XmWriter.WriteProperty(AddMultiObsSet_SkipFirstUD, AddMultiObsSet.SkipFirstUD)
        XmWriter.WriteProperty(AddMultiObsSet_SkipStartingWithTB, AddMultiObsSet.SkipStartingWithTB)
        XmWriter.WriteProperty(AddMultiObsSet_SkipCriterium, AddMultiObsSet.SkipCriterium)
        XmWriter.WriteProperty(AddMultiObsSet_GapSize, AddMultiObsSet.GapSize)
        XmWriter.WriteProperty(AddMultiObsSet_ChangeValueColumnUD, AddMultiObsSet.ChangeValueColumnUD)
        XmWriter.WriteProperty(AddMultiObsSet_DelimiterIndex, AddMultiObsSet.DelimiterIndex)

        XmWriter.WriteProperty(AddMultiObsSet_HelioCorrected, AddMultiObsSet.HelioCorrected)
        XmWriter.WriteProperty(AddMultiObsSet_LinuxFile, AddMultiObsSet.LinuxFile)

    End Sub

    Private Sub ReadAAVSOlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(AAVSOlcgRoot)

        AAVSOlcg.StarName = XmReader.ReadProperty(AAVSOlcg_StarName)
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
            Dim r = Values.Split(","c)
            AAVSOlcg.UsedStarNamesList = r.ToList
        End If

    End Sub

    Private Sub WriteAAVSOlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(AAVSOlcgRoot)

        XmWriter.WriteProperty(AAVSOlcg_StarName, AAVSOlcg.StarName)
        XmWriter.WriteProperty(AAVSOlcg_FromDate, AAVSOlcg.FromDate)
        XmWriter.WriteProperty(AAVSOlcg_ToDate, AAVSOlcg.ToDate)
        XmWriter.WriteProperty(AAVSOlcg_ObsCodeFilter, AAVSOlcg.ObsCodeFilter)
        XmWriter.WriteProperty(AAVSOlcg_BandsFilter, AAVSOlcg.BandsFilter)

        XmWriter.WriteProperty(AAVSOlcg_ShowMagErrorBars, AAVSOlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(AAVSOlcg_MarkerSize, AAVSOlcg.MarkerSize)
        ' Written with String.Join and a comma separator to match the Split(","c) in
        ' ReadAAVSOlcgProperties. Changing the separator on one side only would merge or split
        ' names on the next load.
        XmWriter.WriteProperty(AAVSOlcg_UsedStarNamesList, String.Join(",", AAVSOlcg.UsedStarNamesList))

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadZTFlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(ZTFlcgRoot)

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

        Dim Values As String = XmReader.ReadProperty(ZTFlcg_UsedStarNamesList)
        If Values <> "" Then
            Dim r = Values.Split(","c)
            ZTFlcg.UsedStarNamesList = r.ToList
        End If

        ZTFlcg.SearchRadius = CShort(ApplyDefault(3, CShort(XmReader.ReadProperty(ZTFlcg_SearchRadius))))

    End Sub


    Private Sub WriteZTFlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(ZTFlcgRoot)

        XmWriter.WriteProperty(ZTFlcg_StarName, ZTFlcg.StarName)
        XmWriter.WriteProperty(ZTFlcg_IrsaIsSource, ZTFlcg.IrsaIsSource)
        XmWriter.WriteProperty(ZTFlcg_DiffMag, ZTFlcg.DiffMag)
        XmWriter.WriteProperty(ZTFlcg_rFilter, ZTFlcg.rFilter)
        XmWriter.WriteProperty(ZTFlcg_gFilter, ZTFlcg.gFilter)
        XmWriter.WriteProperty(ZTFlcg_iFilter, ZTFlcg.iFilter)
        XmWriter.WriteProperty(ZTFlcg_rLasairFilter, ZTFlcg.rLasairFilter)
        XmWriter.WriteProperty(ZTFlcg_gLasairFilter, ZTFlcg.gLasairFilter)
        XmWriter.WriteProperty(ZTFlcg_ShowMagErrorBars, ZTFlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(ZTFlcg_ShowMagErrorBarsLasair, ZTFlcg.ShowMagErrorBarsLasair)
        XmWriter.WriteProperty(ZTFlcg_MarkerSize, ZTFlcg.MarkerSize)
        XmWriter.WriteProperty(ZTFlcg_MarkerSizeLasair, ZTFlcg.MarkerSizeLasair)

        XmWriter.WriteProperty(ZTFlcg_UsedStarNamesList, String.Join(",", ZTFlcg.UsedStarNamesList))

        XmWriter.WriteProperty(ZTFlcg_SearchRadius, ZTFlcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadNSVSlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(NSVSlcgRoot)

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

        NSVSlcg.DefaultQuality = ToBooleanSafe(XmReader.ReadProperty(NSVSlcg_DefaultQuality))
        NSVSlcg.OteroQuality = ToBooleanSafe(XmReader.ReadProperty(NSVSlcg_OteroQuality))



    End Sub


    Private Sub WriteNSVSlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(NSVSlcgRoot)

        XmWriter.WriteProperty(NSVSlcg_StarName, NSVSlcg.StarName)
        XmWriter.WriteProperty(NSVSlcg_ShowMagErrorBars, NSVSlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(NSVSlcg_MarkerSize, NSVSlcg.MarkerSize)

        XmWriter.WriteProperty(NSVSlcg_UsedStarNamesList, String.Join(",", NSVSlcg.UsedStarNamesList))

        XmWriter.WriteProperty(NSVSlcg_SearchRadius, NSVSlcg.SearchRadius)

        XmWriter.WriteProperty(NSVSlcg_DefaultQuality, NSVSlcg.DefaultQuality)
        XmWriter.WriteProperty(NSVSlcg_OteroQuality, NSVSlcg.OteroQuality)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadPanSTARRSlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(PanSTARRSlcgRoot)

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

        PanSTARRSlcg.SearchRadius = CShort(ApplyDefault(1, CShort(XmReader.ReadProperty(PanSTARRSlcg_SearchRadius))))

    End Sub

    Private Sub WritePanSTARRSlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(PanSTARRSlcgRoot)

        XmWriter.WriteProperty(PanSTARRSlcg_StarName, PanSTARRSlcg.StarName)
        XmWriter.WriteProperty(PanSTARRSlcg_gFilter, PanSTARRSlcg.gFilter)
        XmWriter.WriteProperty(PanSTARRSlcg_rFilter, PanSTARRSlcg.rFilter)
        XmWriter.WriteProperty(PanSTARRSlcg_iFilter, PanSTARRSlcg.iFilter)
        XmWriter.WriteProperty(PanSTARRSlcg_zFilter, PanSTARRSlcg.zFilter)
        XmWriter.WriteProperty(PanSTARRSlcg_yFilter, PanSTARRSlcg.yFilter)
        XmWriter.WriteProperty(PanSTARRSlcg_ShowMagErrorBars, PanSTARRSlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(PanSTARRSlcg_MarkerSize, PanSTARRSlcg.MarkerSize)
        XmWriter.WriteProperty(PanSTARRSlcg_Quality, PanSTARRSlcg.Quality)
        XmWriter.WriteProperty(PanSTARRSlcg_UsedStarNamesList, String.Join(",", PanSTARRSlcg.UsedStarNamesList))
        XmWriter.WriteProperty(PanSTARRSlcg_SearchRadius, PanSTARRSlcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadSkyMapperlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(SkyMapperlcgRoot)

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

        SkyMapperlcg.SearchRadius = CShort(ApplyDefault(1, CShort(XmReader.ReadProperty(SkyMapperlcg_SearchRadius))))

    End Sub

    Private Sub WriteSkyMapperlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(SkyMapperlcgRoot)

        XmWriter.WriteProperty(SkyMapperlcg_StarName, SkyMapperlcg.StarName)
        XmWriter.WriteProperty(SkyMapperlcg_uFilter, SkyMapperlcg.uFilter)
        XmWriter.WriteProperty(SkyMapperlcg_vFilter, SkyMapperlcg.vFilter)
        XmWriter.WriteProperty(SkyMapperlcg_gFilter, SkyMapperlcg.gFilter)
        XmWriter.WriteProperty(SkyMapperlcg_rFilter, SkyMapperlcg.rFilter)
        XmWriter.WriteProperty(SkyMapperlcg_iFilter, SkyMapperlcg.iFilter)
        XmWriter.WriteProperty(SkyMapperlcg_zFilter, SkyMapperlcg.zFilter)

        XmWriter.WriteProperty(SkyMapperlcg_ShowMagErrorBars, SkyMapperlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(SkyMapperlcg_MarkerSize, SkyMapperlcg.MarkerSize)

        XmWriter.WriteProperty(SkyMapperlcg_UsedStarNamesList, String.Join(",", SkyMapperlcg.UsedStarNamesList))

        XmWriter.WriteProperty(SkyMapperlcg_SearchRadius, SkyMapperlcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadCSDR2lcgProperties()
        On Error Resume Next

        XmReader.ReadElement(CSDR2lcgRoot)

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

    Private Sub WriteCSDR2lcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(CSDR2lcgRoot)

        XmWriter.WriteProperty(CSDR2lcg_StarName, CSDR2lcg.StarName)
        XmWriter.WriteProperty(CSDR2lcg_ShowMagErrorBars, CSDR2lcg.ShowMagErrorBars)

        XmWriter.WriteProperty(CSDR2lcg_MarkerSize, CSDR2lcg.MarkerSize)

        XmWriter.WriteProperty(CSDR2lcg_UsedStarNamesList, String.Join(",", CSDR2lcg.UsedStarNamesList))

        XmWriter.WriteProperty(CSDR2lcg_SearchRadius, CSDR2lcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadWASPlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(WASPlcgRoot)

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

        XmWriter.StartParentElement(WASPlcgRoot)

        XmWriter.WriteProperty(WASPlcg_StarName, WASPlcg.StarName)
        XmWriter.WriteProperty(WASPlcg_ShowMagErrorBars, WASPlcg.ShowMagErrorBars)

        XmWriter.WriteProperty(WASPlcg_MarkerSize, WASPlcg.MarkerSize)

        XmWriter.WriteProperty(WASPlcg_UsedStarNamesList, String.Join(",", WASPlcg.UsedStarNamesList))

        XmWriter.WriteProperty(WASPlcg_SearchRadius, WASPlcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadHIPlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(HIPlcgRoot)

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

        XmWriter.StartParentElement(HIPlcgRoot)

        XmWriter.WriteProperty(HIPlcg_StarName, HIPlcg.StarName)
        XmWriter.WriteProperty(HIPlcg_ShowMagErrorBars, HIPlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(HIPlcg_MarkerSize, HIPlcg.MarkerSize)

        XmWriter.WriteProperty(HIPlcg_UsedStarNamesList, String.Join(",", HIPlcg.UsedStarNamesList))

        XmWriter.WriteProperty(HIPlcg_SearchRadius, HIPlcg.SearchRadius)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadKepler1lcgProperties()
        On Error Resume Next

        XmReader.ReadElement(Kepler1lcgRoot)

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

    Private Sub WriteKepler1lcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(Kepler1lcgRoot)

        XmWriter.WriteProperty(Kepler1lcg_StarName, Kepler1lcg.StarName)
        XmWriter.WriteProperty(Kepler1lcg_ShowMagErrorBars, Kepler1lcg.ShowMagErrorBars)
        XmWriter.WriteProperty(Kepler1lcg_MarkerSize, Kepler1lcg.MarkerSize)

        XmWriter.WriteProperty(Kepler1lcg_UsedStarNamesList, String.Join(",", Kepler1lcg.UsedStarNamesList))

        XmWriter.WriteProperty(Kepler1lcg_SearchRadius, Kepler1lcg.SearchRadius)

        XmWriter.WriteProperty(Kepler1lcg_CorrectedFlux, Kepler1lcg.CorrectedFlux)
        XmWriter.WriteProperty(Kepler1lcg_RawFlux, Kepler1lcg.RawFlux)
        XmWriter.WriteProperty(Kepler1lcg_BrightnessMag, Kepler1lcg.BrightnessMag)
        XmWriter.WriteProperty(Kepler1lcg_BrightnessFlux, Kepler1lcg.BrightnessFlux)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadTESSlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(TESSlcgRoot)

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
        TESSlcg.BrightnessType = XmReader.ReadProperty(TESSlcg_BrightnessType)

    End Sub

    Private Sub WriteTESSlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(TESSlcgRoot)

        XmWriter.WriteProperty(TESSlcg_StarName, TESSlcg.StarName)
        XmWriter.WriteProperty(TESSlcg_ShowMagErrorBars, TESSlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(TESSlcg_MarkerSize, TESSlcg.MarkerSize)

        XmWriter.WriteProperty(TESSlcg_UsedStarNamesList, String.Join(",", TESSlcg.UsedStarNamesList))

        XmWriter.WriteProperty(TESSlcg_SearchRadius, TESSlcg.SearchRadius)

        XmWriter.WriteProperty(TESSlcg_CorrectedFlux, TESSlcg.CorrectedFlux)
        XmWriter.WriteProperty(TESSlcg_RawFlux, TESSlcg.RawFlux)
        XmWriter.WriteProperty(TESSlcg_BrightnessMag, TESSlcg.BrightnessMag)
        XmWriter.WriteProperty(TESSlcg_BrightnessType, TESSlcg.BrightnessType)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadGaialcgProperties()
        On Error Resume Next

        XmReader.ReadElement(GaialcgRoot)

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

        XmWriter.StartParentElement(GaialcgRoot)

        XmWriter.WriteProperty(Gaialcg_StarName, Gaialcg.StarName)
        XmWriter.WriteProperty(Gaialcg_ShowMagErrorBars, Gaialcg.ShowMagErrorBars)
        XmWriter.WriteProperty(Gaialcg_MarkerSize, Gaialcg.MarkerSize)

        XmWriter.WriteProperty(Gaialcg_UsedStarNamesList, String.Join(",", Gaialcg.UsedStarNamesList))

        XmWriter.WriteProperty(Gaialcg_SearchRadius, Gaialcg.SearchRadius)

        XmWriter.WriteProperty(Gaialcg_SourceDR2, Gaialcg.SourceDR2)
        XmWriter.WriteProperty(Gaialcg_SourceEDR3, Gaialcg.SourceEDR3)
        XmWriter.WriteProperty(Gaialcg_BrightnessMag, Gaialcg.BrightnessMag)
        XmWriter.WriteProperty(Gaialcg_BrightnessFlux, Gaialcg.BrightnessFlux)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadASASlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(ASASlcgRoot)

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

    Private Sub WriteASASlcgProperties()
        On Error Resume Next

        XmWriter.StartParentElement(ASASlcgRoot)

        XmWriter.WriteProperty(ASAS_StarName, ASASlcg.StarName)
        XmWriter.WriteProperty(ASAS_ShowMagErrorBars, ASASlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(ASAS_MarkerSize, ASASlcg.MarkerSize)

        XmWriter.WriteProperty(ASAS_UsedStarNamesList, String.Join(",", ASASlcg.UsedStarNamesList))

        XmWriter.EndParentElement()

    End Sub
    Private Sub ReadASASSNlcgProperties()
        On Error Resume Next

        XmReader.ReadElement(ASASSNlcgRoot)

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

        XmWriter.StartParentElement(ASASSNlcgRoot)

        XmWriter.WriteProperty(ASASSN_StarName, ASASSNlcg.StarName)
        XmWriter.WriteProperty(ASASSN_SearchRadius, ASASSNlcg.SearchRadius)
        XmWriter.WriteProperty(ASASSN_ShowMagErrorBars, ASASSNlcg.ShowMagErrorBars)
        XmWriter.WriteProperty(ASASSN_MarkerSize, ASASSNlcg.MarkerSize)

        XmWriter.WriteProperty(ASASSN_UsedStarNamesList, String.Join(",", ASASSNlcg.UsedStarNamesList))

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadExportProperties()
        On Error Resume Next

        XmReader.ReadElement(ExportFormRoot)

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

    Private Sub WriteExportFormProperties()
        On Error Resume Next

        XmWriter.StartParentElement(ExportFormRoot)

        XmWriter.WriteProperty(ExportObsSelectorRB, ExportForm.ExportObsSelectorRB)
        XmWriter.WriteProperty(ExportObsFilePath, ExportForm.ExportObsFilePath)
        XmWriter.WriteProperty(ExportPerFilePath, ExportForm.ExportPerfilePath)
        XmWriter.WriteProperty(ExportSeparator, ExportForm.ExportSeparator)
        XmWriter.WriteProperty(ExportPerSeparator, ExportForm.ExportPerSeparator)
        XmWriter.WriteProperty(ExportSkipFainterThan, ExportForm.ExportSkipFainterThan)

        XmWriter.WriteProperty(ExportField1Index, ExportForm.ExportField1Index)
        XmWriter.WriteProperty(ExportField2Index, ExportForm.ExportField2Index)
        XmWriter.WriteProperty(ExportField3Index, ExportForm.ExportField3Index)
        XmWriter.WriteProperty(ExportField4Index, ExportForm.ExportField4Index)
        XmWriter.WriteProperty(ExportField5Index, ExportForm.ExportField5Index)
        XmWriter.WriteProperty(ExportField6Index, ExportForm.ExportField6Index)

        XmWriter.WriteProperty(ExportWWZFolder, ExportForm.WWZExportFolder)


        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadCleanReportFiles()
        On Error Resume Next

        XmReader.ReadElement(CleanReportLevelRoot)

        CleanReportFiles.CommentField = XmReader.ReadProperty(CommentField)
        ' "MarkFileAsCleaned" and CommentField are used as keys under both CleanReportLevelRoot
        ' and CleanAllReportLevelRoot. Each section reads them after selecting its own root
        ' element. The literal here must match the one in WriteCleanReportFiles.
        CleanReportFiles.MarkFileAsCleaned = ToBooleanSafe(XmReader.ReadProperty("MarkFileAsCleaned"))

    End Sub

    Private Sub WriteCleanReportFiles()
        On Error Resume Next

        XmWriter.StartParentElement(CleanReportLevelRoot)

        XmWriter.WriteProperty(CommentField, CleanReportFiles.CommentField)
        ' Same literal key as in ReadCleanReportFiles. Renaming it on one side only makes the flag
        ' read back as missing.
        XmWriter.WriteProperty("MarkFileAsCleaned", CleanReportFiles.MarkFileAsCleaned)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadCleanAllReportFiles()
        On Error Resume Next

        XmReader.ReadElement(CleanAllReportLevelRoot)

        CleanAllReportFiles.CommentField = XmReader.ReadProperty(CommentField)
        CleanAllReportFiles.MarkFileAsCleaned = ToBooleanSafe(XmReader.ReadProperty("MarkFileAsCleaned"))
        CleanAllReportFiles.CloseObsWinWhenCleaned = ToBooleanSafe(XmReader.ReadProperty(CloseObsWinWhenCleaned))

    End Sub

    Private Sub WriteCleanAllReportFiles()
        On Error Resume Next

        XmWriter.StartParentElement(CleanAllReportLevelRoot)

        XmWriter.WriteProperty(CommentField, CleanAllReportFiles.CommentField)
        XmWriter.WriteProperty("MarkFileAsCleaned", CleanAllReportFiles.MarkFileAsCleaned)
        XmWriter.WriteProperty(CloseObsWinWhenCleaned, CleanAllReportFiles.CloseObsWinWhenCleaned)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadMailObsFileProperties()
        On Error Resume Next

        XmReader.ReadElement(MailLevelRoot)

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

    Private Sub WriteMailObsFileProperties()
        On Error Resume Next

        XmWriter.StartParentElement(MailLevelRoot)

        XmWriter.WriteProperty(Recipient1Checked, MailObsFile.Recipient1Checked)
        XmWriter.WriteProperty(Recipient2Checked, MailObsFile.Recipient2Checked)
        XmWriter.WriteProperty(Recipient3Checked, MailObsFile.Recipient3Checked)
        XmWriter.WriteProperty(Recipient1Address, MailObsFile.Recipient1Address)
        XmWriter.WriteProperty(Recipient2Address, MailObsFile.Recipient2Address)
        XmWriter.WriteProperty(Recipient3Address, MailObsFile.Recipient3Address)
        XmWriter.WriteProperty(Subject, MailObsFile.Subject)
        XmWriter.WriteProperty(Body, MailObsFile.Body)
        XmWriter.WriteProperty("MarkFileAsMailed", MailObsFile.MarkFileAsMailed)

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadPeriodMethodProperties()
        On Error Resume Next

        XmReader.ReadElement(PeriodMethodFormRoot)

        PeriodMethodForm.BaseSelectorRB = XmReader.ReadProperty(PeriodMethod_BaseSelectorRB)
        PeriodMethodForm.UnitSelectorRB = XmReader.ReadProperty(PeriodMethod_UnitSelectorRB)
        PeriodMethodForm.MethodSelectorRB = XmReader.ReadProperty(PeriodMethod_MethodSelectorRB)
        PeriodMethodForm.RangeStartTB = XmReader.ReadProperty(PeriodMethod_RangeStartTB)
        PeriodMethodForm.RangeEndTB = XmReader.ReadProperty(PeriodMethod_RangeEndTB)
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

    Private Sub WritePeriodMethodProperties()
        On Error Resume Next

        XmWriter.StartParentElement(PeriodMethodFormRoot)

        XmWriter.WriteProperty(PeriodMethod_BaseSelectorRB, PeriodMethodForm.BaseSelectorRB)
        XmWriter.WriteProperty(PeriodMethod_UnitSelectorRB, PeriodMethodForm.UnitSelectorRB)
        XmWriter.WriteProperty(PeriodMethod_MethodSelectorRB, PeriodMethodForm.MethodSelectorRB)

        XmWriter.WriteProperty(PeriodMethod_RangeStartTB, PeriodMethodForm.RangeStartTB)
        XmWriter.WriteProperty(PeriodMethod_RangeEndTB, PeriodMethodForm.RangeEndTB)
        XmWriter.WriteProperty(PeriodMethod_RangeResolutionTB, PeriodMethodForm.RangeResolutionTB)

        XmWriter.WriteProperty(PeriodMethod_RangeStart_DaysTime, PeriodMethodForm.RangeStart_DaysTime)
        XmWriter.WriteProperty(PeriodMethod_RangeEnd_DaysTime, PeriodMethodForm.RangeEnd_DaysTime)

        XmWriter.WriteProperty(PeriodMethod_Nb, PeriodMethodForm.Nb)
        XmWriter.WriteProperty(PeriodMethod_Nc, PeriodMethodForm.Nc)
        XmWriter.WriteProperty(PeriodMethod_AoVNb, PeriodMethodForm.AoVNb)
        XmWriter.WriteProperty(PeriodMethod_AoVNc, PeriodMethodForm.AoVNc)
        XmWriter.WriteProperty(PeriodMethod_AoVTrNb, PeriodMethodForm.AoVTrNb)
        XmWriter.WriteProperty(PeriodMethod_AoVTrNc, PeriodMethodForm.AoVTrNc)

        XmWriter.WriteProperty(PeriodMethod_NbrHarmonics, PeriodMethodForm.NbrHarmonics)
        XmWriter.WriteProperty(PeriodMethod_FALCNbrHarmonics, PeriodMethodForm.FALCNbrHarmonics)
        XmWriter.WriteProperty(PeriodMethod_FALCObsMagError, PeriodMethodForm.FALCObsMagError)
        XmWriter.WriteProperty(PeriodMethod_RensonDm, PeriodMethodForm.RensonDm)

        XmWriter.WriteProperty(PeriodMethod_EEBLSNb, PeriodMethodForm.EEBLSNb)
        XmWriter.WriteProperty(PeriodMethod_MinFrac, PeriodMethodForm.MinFrac)
        XmWriter.WriteProperty(PeriodMethod_MaxFrac, PeriodMethodForm.MaxFrac)
        XmWriter.WriteProperty(PeriodMethod_DecayConstant, PeriodMethodForm.DecayConstant)
        XmWriter.WriteProperty(PeriodMethod_TimeDivisions, PeriodMethodForm.TimeDivisions)
        XmWriter.WriteProperty(PeriodMethod_RayleighHarmonic, PeriodMethodForm.RayleighHarmonic)

        XmWriter.EndParentElement()

    End Sub


    Private Sub ReadTransitCalculatorProperties()
        On Error Resume Next

        XmReader.ReadElement(TransitCalculatorRoot)

        TransitCalculatorForm.StartDate = XmReader.ReadProperty(TransitCalcuatorStartDate)
        TransitCalculatorForm.StartTime = XmReader.ReadProperty(TransitCalcuatorStartTime)
        TransitCalculatorForm.EndDate = XmReader.ReadProperty(TransitCalcuatorEndDate)
        TransitCalculatorForm.EndTime = XmReader.ReadProperty(TransitCalcuatorEndTime)
        TransitCalculatorForm.ObjectName = XmReader.ReadProperty(TransitCalculatorObjectName)

        Dim DeserializedStr As String = XmReader.ReadProperty(TransitCalculatorDataSource)

        ' If DeserializeEphemObjects throws, On Error Resume Next skips the assignment, and
        ' UsedObjects keeps its existing list.
        TransitCalculatorForm.UsedObjects = DeserializeEphemObjects(DeserializedStr)

    End Sub

    Private Sub WriteTransitCalculatorProperties()
        On Error Resume Next

        XmWriter.StartParentElement(TransitCalculatorRoot)

        XmWriter.WriteProperty(TransitCalcuatorStartDate, TransitCalculatorForm.StartDate)
        XmWriter.WriteProperty(TransitCalcuatorStartTime, TransitCalculatorForm.StartTime)
        XmWriter.WriteProperty(TransitCalcuatorEndDate, TransitCalculatorForm.EndDate)
        XmWriter.WriteProperty(TransitCalcuatorEndTime, TransitCalculatorForm.EndTime)
        XmWriter.WriteProperty(TransitCalculatorObjectName, TransitCalculatorForm.ObjectName)

        ' Must produce the format that DeserializeEphemObjects in ReadTransitCalculatorProperties
        ' expects.
        XmWriter.WriteProperty(TransitCalculatorDataSource, SerializeEphemObjects(TransitCalculatorForm.UsedObjects))

        XmWriter.EndParentElement()

    End Sub

    Private Sub ReadCLEANestWBProperties()
        On Error Resume Next

        XmReader.ReadElement(CLEANestWBFormRoot)


        CLEANestWBForm.AddFixedPeriodValue = XmReader.ReadProperty(AddFixedPeriodValue)
        CLEANestWBForm.AddFixedPeriodBaseIsDays = ToBooleanSafe(XmReader.ReadProperty(AddFixedPeriodBaseIsDays))
        CLEANestWBForm.AddFixedPeriodUnitIsFreq = ToBooleanSafe(XmReader.ReadProperty(AddFixedPeriodUnitIsFreq))

    End Sub
    Private Sub WriteCLEANestWBProperties()
        On Error Resume Next

        XmWriter.StartParentElement(CLEANestWBFormRoot)

        XmWriter.WriteProperty(AddFixedPeriodValue, CLEANestWBForm.AddFixedPeriodValue)
        XmWriter.WriteProperty(AddFixedPeriodBaseIsDays, CLEANestWBForm.AddFixedPeriodBaseIsDays)
        XmWriter.WriteProperty(AddFixedPeriodUnitIsFreq, CLEANestWBForm.AddFixedPeriodUnitIsFreq)

        XmWriter.EndParentElement()

    End Sub

    Public Class cASASlcg
        Public StarName As String
        Public ShowMagErrorBars As Boolean = True
        Public MarkerSize As Short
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
        Public TimeSignificantDigits As Short
        Public FrequencySignificantDigits As Short
        Public BrightnessSignificantDigits As Short
        Public ThetaSignificantDigits As Short
        Public PhaseSignificantDigits As Short
        Public EmailSMTP As String
        Public EmailPort As String
        Public EmailUserName As String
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
        Public CollapseZone1_Visible As Boolean = False
        Public CollapseZone2_Visible As Boolean = False
        Public LatestImportFile As String
        Public Description As String
        Public Observer As String
        Public MagColorName As String
        Public MagErrorColorName As String
        Public MagDotSize As Integer
        Public ShowMagErrorBars As Boolean = True
        Public Property NbrColumns As Short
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
                SetColumnAttribute(0, eColumnAttribute.cTime)
                SetColumnAttribute(1, eColumnAttribute.cMag)
            End If
            If NbrCols >= 3 Then SetColumnAttribute(2, eColumnAttribute.cMagError)
            If NbrCols >= 4 Then SetColumnAttribute(3, eColumnAttribute.cFilter)
            If NbrCols = 5 Then SetColumnAttribute(4, eColumnAttribute.cObserver)
        End Sub

        ''' <summary>
        ''' Values start at 1, so 0 in an array slot is not a member. The file stores the strings
        ''' from GetStringFromAttribute, not these numbers.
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
        Public RangeResolutionTB As String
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

End Class
