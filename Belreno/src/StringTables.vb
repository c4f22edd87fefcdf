''' <summary>
''' Holds the StringTable, so it is reachable both as Lang.StringTable and as StringTable.
''' </summary>
Public Module Lang
    Public NotInheritable Class StringTable
        ' Period_Base compares the method form's choices with these, so they equal its strings.
        Public Const BaseDays As String = BaseDaysStr
        Public Const UnitTime As String = UnitTimeStr
        Public Const FrequencyUnitDays As String = "c/d"
        Public Const FrequencyUnitHours As String = "c/h"
        Public Const PreWhitenedSuffix As String = " (pre-whitened)"

        Public Const GET_URL As String = "http://gsss.stsci.edu/webservices/vo/"
        Public Const PanSTARRSLightCurveImportGettingLC As String = "detection"
        Public Const catalog As String = "catalog="
        Public Const FormatCSV As String = "&format=csv"
        Public Const objectid As String = "&objid="
        Public Const Edrn As String = ""
        Public Const karaket_newline As String = vbCrLf
        Public Const PanSTARRS_code As String = "[PanSTARRS "
        Public Const PanSTARRSr_code As String = "[PanSTARRS r "
        Public Const PanSTARRSi_code As String = "[PanSTARRS i "
        Public Const PanSTARRSz_code As String = "[PanSTARRS z "
        Public Const PanSTARRSy_code As String = "[PanSTARRS y "
        Public Const PanSTARRSObserver As String = "PanSTARRS g"
        Public Const PanSTARRS_r_filterObserver As String = "PanSTARRS r"
        Public Const PanSTARRS_i_filterObserver As String = "PanSTARRS i"
        Public Const PanSTARRS_z_filterObserver As String = "PanSTARRS z"
        Public Const PanSTARRS_y_filterObserver As String = "PanSTARRS y"
        Public Const PanSTARRS_imported_from As String = " [g band imported from PanSTARRS object "
        Public Const PanSTARRS_r_imported_from As String = " [r band imported from PanSTARRS object "
        Public Const PanSTARRS_i_imported_from As String = " [i band imported from PanSTARRS object "
        Public Const PanSTARRS_z_imported_from As String = " [z band imported from PanSTARRS object "
        Public Const PanSTARRS_y_imported_from As String = " [y band imported from PanSTARRS object "
        Public Const PanSTARRSLightCurveImportError As String = "PanSTARRS light curve import error"
        Public Const ZTFDownloadFailed As String = "No light curve was found at this position."
        Public Const SearchingForPanSTARRSLightCurves As String = "Searching for PanSTARRS light curves..."
        Public Const SearchingForPSLC As String = "Downloading the PanSTARRS light curve..."
        Public Const lightcurvesfound As String = " light curves found"
        Public Const TimedOut As String = "The server did not answer in time."
        Public Const SearchTimedOut As String = "Search timed out"
        Public Const UserInterrupt As String = "The search was cancelled."
        Public Const SearchInterrupted As String = "Search interrupted"
        Public Const UnknownError As String = "The search failed with an unexpected error."
        Public Const SearchFailed As String = "Search failed"
    End Class
End Module

Public NotInheritable Class Loc
    Public Const JSONLookUp As String = "Looking up TESS sectors..."
    Public Const JSONLookUpTitle As String = "TESS"
    Public Const JSONLoading As String = "Loading the TESS light curve..."
    Public Const JSONLoadingTitle As String = "TESS light curve"
    Public Const JSONLoadingError As String = "The TESS light curve could not be loaded."
    Public Const JSONLoadingNoSCTsFound As String = "No TESS sectors were found for this target."
    Public Const JSONLoadingNoSCTsFoundTitle As String = "No sectors found"
    Public Const JSONObserverName As String = "TESS"
    Public Const JSONObservationSetDefFilter As String = "TESS"
    Public Const JSONObservationSetObsCode As String = "[TESS]"
    Public Const JSONObservationSetDesc1 As String = "TESS TIC "
    Public Const JSONObservationSetDesc2 As String = ", sector "
    Public Const JSONObservationSetDesc3 As String = " (2-minute cadence)"
    Public Const JSONObservationSetDesc4 As String = "TESS TIC "
    Public Const JSONObservationSetDesc5 As String = ", sector "
    Public Const JSONObservationSetDesc6 As String = " (full-frame images)"
    Public Const TESSErrorBadData As String = "The TESS data could not be read."
    Public Const TESSErrorBadDataTitle As String = "TESS data error"
    Public Const JSONObservationWrongFileFormatError As String = "The file is not in the AAVSO extended format."
    Public Const JSONObservationWrongFileFormatErrorTitle As String = "Wrong file format"
End Class

''' <summary>
''' Header markers of AAVSO extended format files.
''' </summary>
Public NotInheritable Class AAVSOFileMarkers
    Public Const cDelimitedAAVSOFile As String = "Delimited AAVSO File"
    Public Const cDELIM As String = "#DELIM"
    Public Const cOBSCODE As String = "#OBSCODE"
    Public Const cStarData As String = "#STARID"
    Public Const cfmFilter As String = "cfmFilter"
End Class

Public NotInheritable Class ResStrings
    Public Const EquationsHaveNoUniqueSolution As String = "The {0} equations have no unique solution."
    Public Const ErrorinCalculatingThetaofLombScargle As String = "Error in calculating theta of Lomb-Scargle."
    Public Const ErrorinCalculatingThetaofLombScargleGLS As String = "Error in calculating theta of Lomb-Scargle GLS."
    Public Const ErrorinCalculatingThetaofBloomfield As String = "Error in calculating theta of Bloomfield."
    Public Const ErrorinCalculatingThetaofDeeming As String = "Error in calculating theta of Deeming."
    Public Const ErrorinCalculatingThetaofAnovaLinear As String = "Error in calculating theta of ANOVA."
    Public Const ErrorinCalculatingThetaofJurkewich As String = "Error in calculating theta of Jurkewich."
    Public Const ErrorinCalculatingThetaofDworetsky As String = "Error in calculating theta of Dworetsky."
End Class

Public NotInheritable Class TextConstants
    Public Const CutLineSeparator As String = " ; "
    Public Const PositionSeparator As String = " ; "
    Public Const cMouseOverradecTextQUOTE As String = """"
    Public Const cMouseOverradecTextNO As String = "No"
End Class

''' <summary>
''' Keys of the Extra dictionary of a light curve, and the base of LightCurveCsvModel's keys.
''' </summary>
Public Class BaseLightCurveModel
    Public Const KEY_LC_RADECSYS As String = "RADECSYS"
    Public Const VALUE_LC_RADECSYS As String = "ICRS"
End Class

Public NotInheritable Class ObjectExtra
    Public Const KEY_TARGETNAME As String = "TARGETNAME"
End Class

Public NotInheritable Class GaiaAlertId
    Public Const ALERT_PREFIX As String = "Gaia alert "
    Public Const KEY_GAIA_NAME As String = "GAIA_NAME"
    Public Const KEY_GAIA_RA As String = "GAIA_RA"
    Public Const KEY_GAIA_DEC As String = "GAIA_DEC"
    Public Const KEY_GAIA_DR3_ID As String = "GAIA_DR3_ID"
    Public Const KEY_GAIA_MAG_PEAK As String = "GAIA_MAG_PEAK"
    Public Const KEY_GAIA_MAG_LATEST As String = "GAIA_MAG_LATEST"
    Public Const KEY_GAIA_MAG_LAST_CHECKED As String = "GAIA_MAG_LAST_CHECKED"
    Public Const KEY_GAIA_MAG_G As String = "GAIA_MAG_G"
    Public Const KEY_GAIA_ALERT_TYPE As String = "GAIA_ALERT_TYPE"
    Public Const KEY_GAIA_GOST_DATASET_KEY As String = "GAIA_GOST_DATASET_KEY"
    Public Const KEY_GAIA_GOST_DATASET_FORMAT As String = "GAIA_GOST_DATASET_FORMAT"
    Public Const KEY_GAIA_GOST_DATASET_SOURCE_URL As String = "GAIA_GOST_DATASET_SOURCE_URL"
    Public Const VALUE_GOST_DATASET_FORMAT_CSV As String = "CSV"
    Public Const VALUE_GOST_PHOTOMETRY_FILE_CSV As String = "photometry.csv"
End Class

''' <summary>
''' Header lines of the WWZ export files; the columns follow the order the rows are written in.
''' </summary>
Public NotInheritable Class Belreno_CODES
    Public Const Header_WWZ_Export_Full As String = "Time,Period,Frequency,WWZ,SemiAmplitude,MeanMag,EffNbr"
    Public Const Header_WWZ_Export_Max As String = "Time,Period,Frequency,WWZ,SemiAmplitude,MeanMag,EffNbr"
End Class

''' <summary>
''' Texts looked up by key; a key without an entry returns the key itself.
''' </summary>
Public Module LanguageTools
    Public Const Str1511 As String = "Str1511"
    Public Const Str1513 As String = "Str1513"
    Public Const Str1515 As String = "Str1515"
    Public Const DefaultBelreno As String = "DefaultBelreno"
    Public Const Title_CoreCopyright As String = "Title_CoreCopyright"

    Private ReadOnly Texts As New Dictionary(Of String, String) From {
        {Str1511, "Registration: "},
        {Str1513, "User: "},
        {Str1515, "Organization: "},
        {DefaultBelreno, "Belreno"},
        {Title_CoreCopyright, "Copyright (c) the Belreno authors"}}

    Public Function MlStrings(Key As String) As String
        Dim Text As String = Nothing
        If Texts.TryGetValue(Key, Text) Then Return Text
        Return Key
    End Function
End Module

Public Module ML
    Public ReadOnly LangPack As New LanguagePack

    Public NotInheritable Class LanguagePack
        Private ReadOnly Texts As New Dictionary(Of String, String) From {
            {"FileMenuOpen", "Open"},
            {"CombinedScriptsDescription", "Combined observation sets"},
            {"ObserverNA", "N/A"},
            {"ObsWinColumnFilter", "Filter"}}

        Public Function [Get](Key As String) As String
            Dim Text As String = Nothing
            If Texts.TryGetValue(Key, Text) Then Return Text
            Return Key
        End Function
    End Class
End Module

''' <summary>
''' Captions, messages and keys of the add-observation-set form.
''' </summary>
Public NotInheritable Class cCaptions
    Public Const AIP4_Aavso_LeAvso_DefaultDataDotColor As String = "Black"
    Public Const AddObsSetForm_AttributesForm_SelectFrom_Delemiter As String = "  Delimiter:"
    Public Const AddObsSetForm_AttributesForm_SelectFrom_FileFormat_ASAS As String = "ASAS columns: HJD, magnitudes and errors per aperture, grade, frame"
    Public Const AddObsSetForm_BadValue As String = "bad value"
    Public Const AddObsSetForm_ColorType_MagDotColor As String = "MagDotColor"
    Public Const AddObsSetForm_ColorType_MagDotErrorColor As String = "MagDotErrorColor"
    Public Const AddObsSetForm_DefaultDataDotColor_Unknown As String = "Black"
    Public Const AddObsSetForm_Error_ImportAIP4WinFileFailTargetElement As String = "The target star was not found in the file."
    Public Const AddObsSetForm_Error_ImportAIP4WininFileFailTargetlist As String = "The file holds no target list."
    Public Const AddObsSetForm_Error_ImportWrongData As String = "The data do not fit the column format. Rows read: "
    Public Const AddObsSetForm_Error_Title As String = "Add observation set"
    Public Const AddObsSetForm_FormatData_MenuItem_Clipboard As String = "ModifyFormat_Clipboard"
    Public Const AddObsSetForm_FormatData_MenuItem_File As String = "ModifyFormat_File"
    Public Const AddObsSetForm_FormatData_MenuItem_File_AAVSOlp_aavso As String = "LP report file (AAVSO)"
    Public Const AddObsSetForm_FormatData_MenuItem_File_AAVSOlp_zalvonor As String = "LP report file (ZALVONOR)"
    Public Const AddObsSetForm_FormatData_MenuItem_File_ASASSN As String = "ASAS-SN"
    Public Const AddObsSetForm_FormatData_MenuItem_File_ASASSN_Gband As String = "ASAS-SN Sky Patrol, g band"
    Public Const AddObsSetForm_FormatData_MenuItem_File_ASASSN_Precomputed As String = "ASAS-SN precomputed light curve"
    Public Const AddObsSetForm_FormatData_MenuItem_File_ASASSN_Vband As String = "ASAS-SN Sky Patrol, V band"
    Public Const AddObsSetForm_FormatData_MenuItem_File_ASASSN_Vg As String = "ASAS-SN Sky Patrol, V and g bands"
    Public Const AddObsSetForm_FormatData_MenuItem_File_Aip4Win2 As String = "AIP4Win2 photometry"
    Public Const AddObsSetForm_FormatData_MenuItem_File_Free As String = "Free format..."
    Public Const AddObsSetForm_FormatData_MenuItem_File_IAS As String = "ASAS"
    Public Const AddObsSetForm_FormatData_MenuItem_File_aavsoDL As String = "AAVSO download"
    Public Const AddObsSetForm_FormatData_MenuItem_File_aavsoEff As String = "AAVSO extended file format"
    Public Const AddObsSetForm_FormatData_MenuItem_ImportDataButtonText As String = "Import data from..."
    Public Const AddObsSetForm_FormatForm_SelectFrom_Clipboard As String = "Clipboard"
    Public Const AddObsSetForm_FormatForm_SelectFrom_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_Download As String = "File, AAVSO download"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_Download_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_Download_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_EFF As String = "File, AAVSO extended format"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_EFF_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AAVSO_EFF_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AIP4Win2 As String = "File, AIP4Win2"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AIP4Win2_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_AIP4Win2_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_PrecomputedDownload As String = "File, ASAS-SN precomputed"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_PrecomputedDownload_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_PrecomputedDownload_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Gband As String = "File, ASAS-SN g band"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Gband_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Gband_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vband As String = "File, ASAS-SN V band"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vband_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vband_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vg As String = "File, ASAS-SN V and g bands"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vg_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASAS_SN_WatcherDownload_Vg_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_ASASwaspLC As String = "File, ASAS"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_FreeFormat As String = "File, free format"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_FreeFormatColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_FreeFormatColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_AAVSO As String = "File, LP report file (AAVSO)"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_AAVSO_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_AAVSO_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_ZALVONOR As String = "File, LP report file (ZALVONOR)"
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_ZALVONOR_ColumnTotal As String = ", "
    Public Const AddObsSetForm_FormatForm_SelectFrom_FileSelectedFormat_LP_Report_File_ZALVONOR_ColumnTotalEndCharacters As String = " columns"
    Public Const AddObsSetForm_ImportBtnText_ASASSN_Error_ImportFileWatcher As String = "The ASAS-SN file could not be imported."
    Public Const AddObsSetForm_ImportBtnText_aavso_Download_Error_ImportFileWatcher As String = "The AAVSO download file could not be imported."
    Public Const AddObsSetForm_PM_MagColorName_Default As String = "Blue"
    Public Const AddObsSetForm_PM_MagErrorColorName_Default As String = "Gray"
    Public Const AddObsSetForm_PasteBtnText_Clipboard As String = "Paste data from clipboard"
    Public Const AddObsSetForm_PasteBtnText_File As String = "Import data from file"
    Public Const AddObsSetForm_PasteBtnText_ImportAllAll_Filter_ASASSN_TextFile As String = "CSV files (*.csv)|*.csv|Text files (*.txt)|*.txt|All files (*.*)|*.*"
    Public Const AddObsSetForm_PasteBtnText_ImportAllAll_Filter_Free_TextFile As String = "Text files (*.txt)|*.txt|CSV files (*.csv)|*.csv|All files (*.*)|*.*"
    Public Const AddObsSetForm_PasteBtnText_ImportAllAll_Filter_SelectorList_TextFile As String = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
    Public Const AddObsSetForm_ReplaceTextAfter_CF As String = ","
    Public Const AddObsSetForm_ReplaceTextAfter_CR_LF As String = ","
    Public Const AddObsSetForm_ReplaceTextBefore_CR As String = vbCr
    Public Const AddObsSetForm_ReplaceTextBefore_CR_LF As String = vbCrLf
    Public Const AddObsSetForm_ReplaceTextBefore_CommaColon As String = ";"
    Public Const AddObsSetForm_ReplaceTextBefore_CommaText As String = ","
    Public Const AddObsSetForm_Title As String = "Add observation set to "
    Public Const AddObsSetForm_VerboseLoggingAssignMethod As String = "Menu items and their handlers assigned"
    Public Const AddObsSetForm_VerboseLoggingEnd As String = "Initialize end"
    Public Const AddObsSetForm_VerboseLoggingPresentElements As String = "Format menu shown"
    Public Const AddObsSetForm_VerboseLoggingStart As String = "Initialize start"
End Class
