''' <summary>
''' Program-wide names, file names, captions and messages used unqualified across the program.
''' </summary>
Public Module ProgramConstants
    ' Documents sub-folder and the files in it; each is appended with no separator added.
    Public Const ProgramSubFolder As String = "\Belreno"
    Public Const SettingsFile As String = "\Belreno.set"
    Public Const DebugLogFileName As String = "\Belreno.debug"
    Public Const CodingCultureName As String = "fr-FR"
    Public Const CommandLineArgLogPrefix As String = "Command line argument: "
    Public Const DebugCommandLineArg As String = "/debug"
    Public Const DebugIsOnText As String = "Debug logging is on"
    Public Const BelrenoLogInitializationError As String = "The debug log could not be initialized."
    Public Const FatalErrorTitle As String = "Fatal error"
    Public Const ObsWinTitlePrefix As String = "Light curve "
    Public Const ShowFrequencyCursorText As String = "Show frequency cursor"
    Public Const HideFrequencyCursorText As String = "Hide frequency cursor"
    ' Form names (Form.Name) of the MDI children.
    Public Const ObsWindowFormName As String = "ObsWindowForm"
    Public Const PerWindowFormName As String = "PerWindowForm"
    Public Const CleanestWorkbenchFormName As String = "PerWindowForm"
    ' Names of the controls a shared context menu is opened on.
    Public Const cMnuObsSet As String = "ObsWindowForm"
    Public Const cMnuObsSetChangeChildContextMenuStrip As String = "ObsWindowForm"
    Public Const cMnuObsSetDataV11 As String = "ObsWindowForm"
    Public Const cmnuObsWin As String = "ObsWindowForm"

    ' Period analysis base and unit choices, stored in the settings and passed to the analysis.
    Public Const BaseDaysStr As String = "Days"
    Public Const BaseHoursStr As String = "Hours"
    Public Const UnitTimeStr As String = "Time"
    Public Const UnitFreqStr As String = "Frequency"

    ' Legacy layout files.
    Public Const cst_BelrenoBinary As String = "Belreno binary "
    Public Const cst_Layout As String = "Layout v1"
    Public Const cst_LeftMarginCursor As String = "LeftMarginCursor"
    Public Const cst_RightMarginCursor As String = "RightMarginCursor"
    Public Const cnst_EndLine As String = vbCrLf
    Public Const cnst_EndLinePerWin As String = vbCrLf
    Public Const cnst_EndLinePhaseWin As String = vbCrLf
    Public Const msg_FileLayoutsLegacy As String = "This layout file was written by an old version and cannot be opened."
    Public Const msg_ThisFileVersionIsNotSupportedAnymore As String = "File version not supported"

    ' Survey downloads.
    Public Const gUserInteraction_Ready_str As String = "Ready"
    Public Const gUserInteraction_SearchingSurveyData_str As String = "Searching survey data..."
    Public Const gUserInteraction_WaitingForSurveyDataServerResponse_str As String = "Waiting for the survey server..."
    Public Const gMsgBox_Panama_NoSurveyDataFound As String = "No survey data were found for this object."
    Public Const gMsgBoxCaption_Panama_ObjectNotFound As String = "Object not found"
    Public Const gMsgBox_Panama_GetSurveyObjectFailed As String = "The survey light curve could not be loaded."
    Public Const gMsgBoxCaption_Panama_SearchForSurveyObjectFailed As String = "Survey search failed"
    Public Const gMsgBox_Panama_RequestUrlFailed As String = "The request to the survey server failed."
    Public Const gCaption_WPTools_KeplerLightCurveFile As String = "Survey light curve"
    Public Const gModuleName_WinPanama As String = "SkyMapper"
    Public Const gUserInteraction_Panama_GaiaString_str As String = "[Gaia]"
    Public Const gUserInteraction_Panama_ObserverGaia_str As String = "Gaia"
    Public Const gUserInteraction_Panama_ObserverSkyMapperHeader_str As String = "SkyMapper"
    Public Const gUserInteraction_Panama_SkyMapper_ServerInfo_str As String = "[SkyMapper "
    Public Const gUserInteraction_Panama_WPTools_ObsCodeSkyMapper1_str As String = "[SkyMapper u "
    Public Const gUserInteraction_Panama_WPTools_ObsCodeSkyMapper2_str As String = "[SkyMapper v "
    Public Const gUserInteraction_Panama_WPTools_ObsCodeSkyMapper3_str As String = "[SkyMapper i "
    Public Const gUserInteraction_Panama_WPTools_ObsCodeSkyMapper4_str As String = "[SkyMapper z "
    Public Const gUserInteraction_WinPanama_PanStarrsTextField1_str As String = " objects found"

    ' Prominent periods table.
    Public Const cDataGridView_Days_Col0_Header As String = "Frequency (c/d)"
    Public Const cDataGridView_Days_Col1_Header As String = "Period (d)"
    Public Const cDataGridView_Hours_Col0_Header As String = "Frequency (c/h)"
    Public Const cDataGridView_Hours_Col1_Header As String = "Period (h)"
    Public Const cDataGridView_Power_Col2_Header As String = "Power"
    Public Const cDataGridView_DrawFrequency_Col3_Header As String = "Draw"
    Public Const cDataGridView_FreqIndicator_Sel As String = "Sel"
    Public Const cDataGridView_FreqIndicator_UnSel As String = "UnSel"
    Public Const cDataGridView_FreqIndicator_ClickUnSel As String = "ClickUnSel"

    ' Observation window: axis titles, menus and messages.
    Public Const msg0176 As String = "JD"
    Public Const msg0177 As String = "Magnitude"
    Public Const msg0178 As String = "Hide scroll buttons"
    Public Const msg0179 As String = "Show scroll buttons"
    Public Const msg0180 As String = "Copy data to clipboard"
    Public Const msg0181 As String = "Export data to file"
    Public Const msg0182 As String = "No internet connection: the AAVSO light curve cannot be downloaded."
    Public Const msg0183 As String = "AAVSO"
    Public Const msg0184 As String = "No internet connection: the ZTF light curve cannot be downloaded."
    Public Const msg0185 As String = "ZTF"
    Public Const msg0186 As String = "No internet connection: the NSVS light curve cannot be downloaded."
    Public Const msg0187 As String = "NSVS"
    Public Const msg0188 As String = "No internet connection: the TESS light curve cannot be downloaded."
    Public Const msg0189 As String = "TESS"
    Public Const msg0190 As String = "No internet connection: the Gaia light curve cannot be downloaded."
    Public Const msg0191 As String = "Gaia"
    Public Const msg0192 As String = "No internet connection: the Kepler light curve cannot be downloaded."
    Public Const msg0193 As String = "Kepler"
    Public Const msg0194 As String = "No internet connection: the K2 light curve cannot be downloaded."
    Public Const msg0195 As String = "K2"
    Public Const msg0196 As String = "No internet connection: the Catalina light curve cannot be downloaded."
    Public Const msg0197 As String = "Catalina CSDR2"
    Public Const msg0198 As String = "No internet connection: the SkyMapper light curve cannot be downloaded."
    Public Const msg0199 As String = "SkyMapper"
    Public Const msg0200 As String = "No internet connection: the SuperWASP light curve cannot be downloaded."
    Public Const msg0201 As String = "SuperWASP"
    Public Const msg0202 As String = "No internet connection: the Hipparcos light curve cannot be downloaded."
    Public Const msg0203 As String = "Hipparcos"
    Public Const msg0204 As String = "No internet connection: the ASAS-SN light curve cannot be downloaded."
    Public Const msg0205 As String = "ASAS-SN"
    Public Const msg0206 As String = "No internet connection: the ASAS-3 light curve cannot be downloaded."
    Public Const msg0207 As String = "ASAS-3"
    Public Const msg0208 As String = "No internet connection: the PanSTARRS light curve cannot be downloaded."
    Public Const msg0209 As String = "PanSTARRS"
    Public Const ErrorMessage01 As String = "There are no observations between the margin cursors."
    Public Const ErrorTitle01 As String = "No observations"
    Public Const ErrorMessage72 As String = "The extremum could not be found."
    Public Const ErrorMessage74 As String = "The extremum error could not be found."
    Public Const ErrorTitle07 As String = "Extremum"

    ' Observation call-out and point tag. The tag is split on commas, so its separators are commas.
    Public Const MSG_GENERAL96 As String = "JD: "
    Public Const MSG_GENERAL97 As String = vbCrLf
    Public Const MSG_GENERAL100 As String = "en-US"
    Public Const MSG_GENERAL102 As String = "Date: "
    Public Const MSG_GENERAL105 As String = "en-US"
    Public Const MSG_GENERAL107 As String = "Date: "
    Public Const MSG_GENERAL109 As String = "Date: -" & vbCrLf
    Public Const MSG_GENERAL111 As String = "Magnitude: "
    Public Const MSG_GENERAL114 As String = vbCrLf & "Image: "
    Public Const MSG_GENERAL115 As String = vbCrLf
    Public Const MSG_GENERAL117 As String = "Filter: "
    Public Const MSG_GENERAL119 As String = vbCrLf & "Obs code: "
    Public Const MSG_GENERAL120 As String = "["
    Public Const MSG_GENERAL122 As String = "]"
    Public Const MSG_GENERAL124 As String = vbCrLf & "Image IDs: "
    Public Const MSG_GENERAL126 As String = vbCrLf
    Public Const MSG_GENERAL128 As String = "Filter: "
    Public Const MSG_GENERAL130 As String = vbCrLf & "Image ID: "
    Public Const MSG_GENERAL132 As String = vbCrLf & "Observer: "
    Public Const MSG_GENERAL135 As String = ","
    Public Const MSG_GENERAL136 As String = " +/- "
    Public Const MSG_GENERAL137 As String = ","
    Public Const MSG_GENERAL138 As String = ","
    Public Const MSG_GENERAL139 As String = "LPR"
    Public Const MSG_GENERAL140 As String = ","
    Public Const MSG_GENERAL141 As String = ","
    ' Chart series of starred and of fainter-than points.
    Public Const MSG_GENERAL144 As String = "Starred"
    Public Const MSG_GENERAL146 As String = "FainterThan"

    ' Numbered messages of the e-mail sender.
    Private ReadOnly Messages As New Dictionary(Of Integer, String) From {
        {1406, "Connecting to the mail server..."},
        {1407, "Connected to the mail server."},
        {1408, "The connection to the mail server failed."},
        {1409, "Not connected to a mail server."},
        {1410, "Your email has been succesfully sent."},
        {1411, "No internet connection: the e-mail was not sent."},
        {1412, "The e-mail could not be sent."}}

    Public Function msg(Number As Integer) As String
        Return Messages(Number)
    End Function

    Public Enum CommandList
        LoadFile
        LoadFileFromCommandLine
    End Enum

    Public Enum eLPChildWindowsNames
        cObsWindowForm
        cPerWindowForm
        cPhaseWindowForm
    End Enum

    Public ReadOnly LPCWindowsNames As String() = {"ObsWindowForm", "PerWindowForm", "PhaseWindowForm"}

    Public Enum eContextMenuOptions
        cContext_ShowScrollButtons
    End Enum

    ' The first four characters of the scroll buttons menu item when it shows them (msg0179).
    Public ReadOnly LPCUIMenuOptions As String() = {Left(msg0179, 4)}

    Public Enum eMsgBoxText
        cText_ObsWindowImageCopiedToClipboard
        cText_WindowImageCopiedToClipboard
        cText_PlotImageCopiedToClipboard
        cText_ImageSavedToFile
        cText_WindowImageSavedToFile
        cText_PlotImageSavedToFile
        cText_AAVSO_ConverctToRegularObsWin
        cText_AAVSO_ConvertToRegularObsWin1
        cText_DASCH_ConverctToRegularObsWin
        cText_DASCH_AAVSO_ConvertToRegularObsWin1
        cText_DASCH_AAVSO_RegularObsWin1
        cText_DASCH_AAVSO_RegularObsWin2
    End Enum

    Public ReadOnly LPCMsgBoxText As String() = {
        "The light curve window image was copied to the clipboard.",
        "The window image was copied to the clipboard.",
        "The plot image was copied to the clipboard.",
        "The image was saved to the file.",
        "The window image was saved to the file.",
        "The plot image was saved to the file.",
        "This AAVSO light curve window will be turned into a regular light curve window. Continue?",
        "Convert AAVSO light curve window",
        "This DASCH light curve window will be turned into a regular light curve window. Continue?",
        "Convert DASCH light curve window",
        "Regular light curve window",
        "The window is now a regular light curve window."}
End Module
