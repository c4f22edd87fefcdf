Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Helpers shared by every window: error reporting, the wait cursor and download wait timer,
''' number formatting, small maths, Julian Dates, window placement and the period method list.
''' Members that need the main form or the observation window are in Base.Windows.vb.
''' </summary>
Public Module Base

    ''' <summary>
    ''' The period analysis methods. Layout files store the method as its number, and code 14 is
    ''' FALC (File_Belreno2 reads its two extra columns for it), so existing numbers must not move.
    ''' </summary>
    Public Enum PMethod
        cLombAnalysis = 0
        cBloomfieldAnalysis = 1
        cFourierDeemingAnalysis = 2
        cDCDFTAnalysis = 3
        cJurkewichAnalysis = 4
        cDworetskyAnalysis = 5
        cRensonAnalysis = 6
        cPDMAnalysis = 7
        cLaflerKinmanAnalysis = 8
        cANOVAAnalysis = 9
        cAoVAnalysis = 10
        cSpectralWindowAnalysis = 11
        cCleanestAnalysis = 12
        cEEBLSAnalysis = 13
        cFALCAnalysis = 14
        cWWZAnalysis = 15
        cAoVTrAnalysis = 16
        CLombGLSAnalysis = 17
        cCEAnalysis = 18
        cEASolverAnalysis = 19
        cModifiedRayleighAnalysis = 20
        cModifiedZAnalysis = 21
        cBGLSAnalysis = 22
        cDeemingAnalysis = 23
        cGLSAnalysis = 24
        cLombAnalysisCuspVersion = 25
    End Enum

    ''' <summary>Where SetWindowPlacement puts a child window relative to its owner.</summary>
    Public Enum eWindowPlacementMethod
        cTopRightPlacement
        cBottomLeftPlacement
        cBottomRightPlacement
        cCenteredPlacement
    End Enum

    ''' <summary>A WebClient that keeps the cookies a server sets and sends them back on later requests.</summary>
    Public Class CookieAwareWebClient
        Inherits Net.WebClient

        Public ReadOnly Property Cookies As New Net.CookieContainer

        Protected Overrides Function GetWebRequest(address As Uri) As Net.WebRequest
            Dim Request As Net.WebRequest = MyBase.GetWebRequest(address)
            If TypeOf Request Is Net.HttpWebRequest Then CType(Request, Net.HttpWebRequest).CookieContainer = Cookies
            Return Request
        End Function
    End Class

#Region "Errors and logging"

    ''' <summary>
    ''' Writes the exception to the debug log and, unless Silent is set, shows it in a message box.
    ''' Drawing and layout code passes True so a repeated failure does not open a box per repaint.
    ''' </summary>
    Public Sub LogException(ex As Exception, Optional Silent As Boolean = False)
        Try
            Dim Source As String = If(ex.TargetSite Is Nothing, ex.Source, ex.TargetSite.DeclaringType.Name & "." & ex.TargetSite.Name)
            DebugLogger.DebugLog(Source, ex.GetType.Name & ": " & ex.Message & vbCrLf & ex.StackTrace)
            If Not Silent Then MsgBox(ex.Message & vbCrLf & vbCrLf & Source, MsgBoxStyle.Critical, ex.GetType.Name)
        Catch
        End Try
    End Sub

    ''' <summary>The caption for a debug log line: the calling class and the given method name.</summary>
    Public Function FormatMethodName(MethodName As String) As String
        Dim Caller As Reflection.MethodBase = New StackFrame(1).GetMethod()
        If Caller Is Nothing OrElse Caller.DeclaringType Is Nothing Then Return MethodName
        Return Caller.DeclaringType.Name & "." & MethodName
    End Function

#End Region

#Region "Wait cursor and download wait timer"

    Private WaitDeadline As Date = Date.MinValue
    Private WaitSeconds As Double

    ''' <summary>Shows the wait cursor over the whole program (True) or restores the normal one.</summary>
    Public Sub set_wait_cursor(Busy As Boolean)
        Application.UseWaitCursor = Busy
        System.Windows.Forms.Cursor.Current = If(Busy, Cursors.WaitCursor, Cursors.Default)
    End Sub

    ''' <summary>Starts the download timer: circular_wait_cursor stays True for this many seconds.</summary>
    Public Sub set_wait_time(Seconds As Double)
        WaitSeconds = Seconds
        WaitDeadline = Date.Now.AddSeconds(Seconds)
    End Sub

    ''' <summary>Starts the download timer again with the time last set, so the wait counts from the request.</summary>
    Public Sub restart_wait_time()
        WaitDeadline = Date.Now.AddSeconds(WaitSeconds)
    End Sub

    ''' <summary>True while the timer started by set_wait_time runs; False once it expired or was stopped.</summary>
    Public Function circular_wait_cursor() As Boolean
        Return Date.Now < WaitDeadline
    End Function

    ''' <summary>Stops the download timer.</summary>
    Public Sub hide_wait_cursor()
        WaitDeadline = Date.MinValue
    End Sub

    ''' <summary>
    ''' Waits the given seconds. Unless SkipDoEvents is set, window messages are processed meanwhile,
    ''' so a download completion event raised on this thread can run.
    ''' </summary>
    Public Sub wait(Seconds As Double, Optional SkipDoEvents As Boolean = False)
        Dim EndTime As Date = Date.Now.AddSeconds(Seconds)
        Do While Date.Now < EndTime
            If Not SkipDoEvents Then Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Called as a window closes, after Dispose: frees the memory the window held.</summary>
    Public Sub ReleaseMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>Cone search in the Hipparcos main catalogue (VizieR, tab-separated answer) for FindHipparcosHDNumber.</summary>
    Public Const HipparcosCatalogueUrl As String = "https://vizier.cds.unistra.fr/viz-bin/asu-tsv?-source=I/239/hip_main&-out=HD&-sort=_r&-out.max=1"

    ''' <summary>
    ''' The HD number of the Hipparcos star nearest to RA, Dec (degrees) within Radius (degrees);
    ''' False when the catalogue can't be reached or has no star there.
    ''' </summary>
    Public Function FindHipparcosHDNumber(RA As Double, Dec As Double, Radius As Double, ByRef HDNumber As String) As Boolean
        Try
            Dim Url As String = HipparcosCatalogueUrl & "&-c=" & Uri.EscapeDataString(RA.ToString(CultureInfo.InvariantCulture) & " " & Dec.ToString(CultureInfo.InvariantCulture)) & "&-c.rd=" & Radius.ToString(CultureInfo.InvariantCulture)
            Using Client As New Net.WebClient
                For Each Line As String In Client.DownloadString(Url).Split(CChar(vbLf))
                    Line = Line.Trim
                    If Line.Length > 0 AndAlso Not Line.StartsWith("#") AndAlso Long.TryParse(Line, Nothing) Then
                        HDNumber = Line
                        Return True
                    End If
                Next
            End Using
        Catch ex As Exception
            LogException(ex, True)
        End Try
        Return False
    End Function

#End Region

#Region "Numbers"

    ''' <summary>The value as text with exactly Digits decimals (a point as separator), e.g. (2.5, 3) gives "2.500".</summary>
    Public Function FormatDecimals(Value As Double, Digits As Integer) As String
        Return Value.ToString("F" & Math.Max(0, Digits).ToString, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Sexagesimal text for a right ascension in hours or a declination in degrees, with Decimals
    ''' decimals on the seconds: (12.5, 2) gives "12 30 00.00", (-5.25, 1) gives "-05 15 00.0".
    ''' </summary>
    Public Function RAorDeclStringfromDouble(Value As Double, Decimals As Integer) As String
        Dim Sign As String = If(Value < 0, "-", "")
        Dim TotalSeconds As Double = Math.Round(Math.Abs(Value) * 3600.0, Decimals)
        Dim Whole As Integer = CInt(Math.Floor(TotalSeconds / 3600.0))
        Dim Minutes As Integer = CInt(Math.Floor((TotalSeconds - Whole * 3600.0) / 60.0))
        Dim Seconds As Double = TotalSeconds - Whole * 3600.0 - Minutes * 60.0
        Dim SecondsText As String = Seconds.ToString(If(Decimals > 0, "00." & New String("0"c, Decimals), "00"), CultureInfo.InvariantCulture)
        Return Sign & Whole.ToString("00") & " " & Minutes.ToString("00") & " " & SecondsText
    End Function

    Public Function Minimum(a As Integer, b As Integer) As Integer
        Return Math.Min(a, b)
    End Function
    Public Function Minimum(a As Long, b As Long) As Long
        Return Math.Min(a, b)
    End Function
    Public Function Minimum(a As Double, b As Double) As Double
        Return Math.Min(a, b)
    End Function
    Public Function Maximum(a As Integer, b As Integer) As Integer
        Return Math.Max(a, b)
    End Function
    Public Function Maximum(a As Long, b As Long) As Long
        Return Math.Max(a, b)
    End Function
    Public Function Maximum(a As Double, b As Double) As Double
        Return Math.Max(a, b)
    End Function

    Public Function Absolute(x As Double) As Double
        Return Math.Abs(x)
    End Function

    Public Function SquareRoot(x As Double) As Double
        Return Math.Sqrt(x)
    End Function

    Public Function Square(x As Double) As Double
        Return x * x
    End Function

    ''' <summary>The fractional part, always in [0, 1): Frac(2.25) = 0.25, Frac(-0.25) = 0.75 (a phase).</summary>
    Public Function Frac(x As Double) As Double
        Return x - Math.Floor(x)
    End Function

    Public Function zlf(x As Integer) As Double
        Return Math.Exp(x)
    End Function

    Public Sub Swap(Of T)(ByRef a As T, ByRef b As T)
        Dim Temp As T = a
        a = b
        b = Temp
    End Sub

    ''' <summary>True when Value lies between the two bounds, inclusive; the bounds may come in either order.</summary>
    Public Function IsInRange(Value As Double, Bound1 As Double, Bound2 As Double) As Boolean
        Return Value >= Math.Min(Bound1, Bound2) AndAlso Value <= Math.Max(Bound1, Bound2)
    End Function

    ''' <summary>True when the point (x, y) lies inside the rectangle given by its X and Y ranges.</summary>
    Public Function IsPointInRectangle(x As Double, y As Double, XMin As Double, XMax As Double, YMin As Double, YMax As Double) As Boolean
        Return IsInRange(x, XMin, XMax) AndAlso IsInRange(y, YMin, YMax)
    End Function

    ''' <summary>
    ''' Widens Min and Max so they include Value. Starting from Min = Double.MaxValue and
    ''' Max = Double.MinValue, calls for every point give the range; for magnitudes callers pass
    ''' mag - error and mag + error so the error bars fit.
    ''' </summary>
    Public Sub UpdateMinMaxValue(Value As Double, ByRef Min As Double, ByRef Max As Double)
        If Value < Min Then Min = Value
        If Value > Max Then Max = Value
    End Sub

    ''' <summary>The error of the period 1/f from the error of the frequency: FreqErr / Freq².</summary>
    Public Function PeriodErrorFromFrequencyError(Freq As Double, FreqErr As Double) As Double
        Return FreqErr / (Freq * Freq)
    End Function

    ''' <summary>Rounds Value to Digits decimals (negative Digits round to tens, hundreds …) into Result.</summary>
    Public Sub RoundToSignificantDigitsFloat(Value As Double, Digits As Integer, ByRef Result As Double)
        If Digits >= 0 Then
            Result = Math.Round(Value, Math.Min(Digits, 15))
        Else
            Dim Unit As Double = 10.0 ^ (-Digits)
            Result = Math.Round(Value / Unit) * Unit
        End If
    End Sub

    ''' <summary>
    ''' Axis ticks for the range AxisMin to AxisMax with at most MaxTicks steps: a step of 1, 2 or 5
    ''' times a power of ten, the first tick at or below AxisMin, and the decimals the labels need.
    ''' E.g. 0.13 to 0.87 with 10 ticks gives step 0.1, start 0.1, 1 digit.
    ''' </summary>
    Public Sub CalculateScaleParameters(AxisMin As Double, AxisMax As Double, MaxTicks As Integer, ByRef TickStep As Double, ByRef TickStart As Double, ByRef Digits As Integer)
        Dim Range As Double = Math.Abs(AxisMax - AxisMin)
        If Range = 0 OrElse Double.IsNaN(Range) OrElse Double.IsInfinity(Range) Then Range = If(AxisMin = 0, 1.0, Math.Abs(AxisMin))
        Dim Rough As Double = Range / Math.Max(1, MaxTicks)
        Dim Power As Double = Math.Floor(Math.Log10(Rough))
        Dim Magnitude As Double = 10.0 ^ Power
        Dim Nice As Double
        Select Case Rough / Magnitude
            Case Is <= 1 : Nice = 1
            Case Is <= 2 : Nice = 2
            Case Is <= 5 : Nice = 5
            Case Else : Nice = 10 : Power += 1
        End Select
        TickStep = Nice * Magnitude
        Digits = CInt(Math.Max(0, -Power))
        TickStart = Math.Floor(Math.Min(AxisMin, AxisMax) / TickStep) * TickStep
    End Sub

    Public Function IsPositiveInteger(Text As String) As Boolean
        Dim n As Long
        Return Long.TryParse(Text.Trim, n) AndAlso n > 0
    End Function

    ''' <summary>A Julian Date: a number of at least 7 digits before the decimals, e.g. 2459000.5.</summary>
    Public Function IsValidJD(Text As String) As Boolean
        Dim JD As Double
        Return Double.TryParse(Text.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, JD) AndAlso JD >= 1000000.0
    End Function

    Public Function IsValidEmail(Address As String) As Boolean
        Return Text.RegularExpressions.Regex.IsMatch(Address, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

    ''' <summary>"True", "False", "1" and "0" (as written in layout files); anything else is False.</summary>
    Public Function StrToBool(Text As String) As Boolean
        Dim Result As Boolean
        If Boolean.TryParse(Text, Result) Then Return Result
        Return Text = "1"
    End Function

    ''' <summary>The numbers of a list written as "[1.5,2,-3]" or "1.5,2,-3" (invariant culture).</summary>
    Public Function GetCoefficientsFromString(Text As String) As List(Of Double)
        Dim Result As New List(Of Double)
        For Each Item As String In Text.Trim("["c, "]"c, " "c).Split(","c)
            If Item.Trim.Length > 0 Then Result.Add(Double.Parse(Item.Trim, CultureInfo.InvariantCulture))
        Next
        Return Result
    End Function

#End Region

#Region "Time, periods and frequencies"

    Private Const JDOfOADateZero As Double = 2415018.5

    Public Function DateToJD(Year As Integer, Month As Integer, Day As Integer, Hour As Integer, Minute As Integer, Second As Integer) As Double
        Return New Date(Year, Month, Day, Hour, Minute, Second).ToOADate() + JDOfOADateZero
    End Function

    Public Function JDToDate(JD As Double) As Date
        Return Date.FromOADate(JD - JDOfOADateZero)
    End Function

    ''' <summary>The Julian Date of the present moment (UTC).</summary>
    Public Function GetJulianDateNow() As Double
        Return Date.UtcNow.ToOADate() + JDOfOADateZero
    End Function

    Public Function DaysToHours(Days As Double) As Double
        Return Days * 24.0
    End Function

    ''' <summary>A period in days as a frequency in cycles per day.</summary>
    Public Function TimeToFrequency(Days As Double) As Double
        Return 1.0 / Days
    End Function

    ''' <summary>A period in days as a frequency in cycles per hour.</summary>
    Public Function DaysToHourFrequency(Days As Double) As Double
        Return 1.0 / (Days * 24.0)
    End Function

    ''' <summary>
    ''' A range value as a period in days. The value is a period (UnitIsTime) or a frequency, in days
    ''' or hours (BaseIsDays False): 12 h gives 0.5, 2 c/d gives 0.5, 1/12 c/h gives 0.5.
    ''' </summary>
    Public Function ToDaysTime(Value As Double, UnitIsTime As Boolean, BaseIsDays As Boolean) As Double
        Dim Hours As Double = If(BaseIsDays, 1.0, 24.0)
        If UnitIsTime Then Return Value / Hours
        Return 1.0 / (Value * Hours)
    End Function

    ''' <summary>
    ''' A stored value as a frequency in cycles per day. The value is a period (TimeDomain) or a
    ''' frequency, in days (InDays) or hours: a period of 12 h gives 2, 0.5 c/h gives 12.
    ''' </summary>
    Public Function Frequency_FromPeriodUnitConvertedValue(Value As Double, TimeDomain As Boolean, InDays As Boolean) As Double
        Dim Hours As Double = If(InDays, 1.0, 24.0)
        If TimeDomain Then Return Hours / Value
        Return Value * Hours
    End Function

    Private ReadOnly PeriodMethodNames As New Dictionary(Of PMethod, String) From {
        {PMethod.cLombAnalysis, "Lomb-Scargle"}, {PMethod.CLombGLSAnalysis, "Generalised Lomb-Scargle"},
        {PMethod.cGLSAnalysis, "GLS"}, {PMethod.cLombAnalysisCuspVersion, "Lomb-Scargle (cusp)"},
        {PMethod.cBGLSAnalysis, "Bayesian GLS"}, {PMethod.cBloomfieldAnalysis, "Bloomfield"},
        {PMethod.cFourierDeemingAnalysis, "Fourier (Deeming)"}, {PMethod.cDeemingAnalysis, "Deeming"},
        {PMethod.cDCDFTAnalysis, "DCDFT"}, {PMethod.cEASolverAnalysis, "EA Solver"},
        {PMethod.cCleanestAnalysis, "CLEANest"}, {PMethod.cFALCAnalysis, "FALC"},
        {PMethod.cANOVAAnalysis, "ANOVA"}, {PMethod.cJurkewichAnalysis, "Jurkevich"},
        {PMethod.cDworetskyAnalysis, "Dworetsky"}, {PMethod.cRensonAnalysis, "Renson"},
        {PMethod.cPDMAnalysis, "PDM"}, {PMethod.cCEAnalysis, "Conditional Entropy"},
        {PMethod.cLaflerKinmanAnalysis, "Lafler-Kinman"}, {PMethod.cAoVAnalysis, "AoV"},
        {PMethod.cEEBLSAnalysis, "EEBLS"}, {PMethod.cAoVTrAnalysis, "AoV Transit"},
        {PMethod.cWWZAnalysis, "WWZ"}, {PMethod.cModifiedRayleighAnalysis, "Modified Rayleigh"},
        {PMethod.cModifiedZAnalysis, "Modified Z"}, {PMethod.cSpectralWindowAnalysis, "Spectral Window"}}

    ''' <summary>The method's name as shown in the period window's title.</summary>
    Public Function GetPeriodMethodName(Method As PMethod) As String
        Return PeriodMethodNames(Method)
    End Function

    ''' <summary>The text the period method form stores for the selected method (MethodSelectorRB).</summary>
    Public Function GetMethodStr(Method As PMethod) As String
        Return Method.ToString
    End Function

    ''' <summary>The method stored by GetMethodStr; Lomb-Scargle when the text names none.</summary>
    Public Function GetPMethod(MethodStr As String) As PMethod
        Dim Method As PMethod
        If [Enum].TryParse(MethodStr, Method) AndAlso [Enum].IsDefined(GetType(PMethod), Method) Then Return Method
        Return PMethod.cLombAnalysis
    End Function

#End Region

#Region "Keys, paths and text"

    Private ReadOnly KeyRandom As New Random()

    ''' <summary>A new random key of 16 letters and digits, for object keys and temporary file names.</summary>
    Public Function GenerateRandomAlphanumericString() As String
        Const Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Dim Key As New Text.StringBuilder(16)
        SyncLock KeyRandom
            For i As Integer = 1 To 16
                Key.Append(Chars(KeyRandom.Next(Chars.Length)))
            Next
        End SyncLock
        Return Key.ToString
    End Function

    ''' <summary>True when the key (or any object) is assigned: not Nothing and, for text, not empty.</summary>
    Public Function IsValidKey(Key As Object) As Boolean
        If IsNothing(Key) Then Return False
        If TypeOf Key Is String Then Return CStr(Key).Length > 0
        Return True
    End Function

    Public Function TrimKey(Key As String) As String
        Return Key.Trim
    End Function

    ''' <summary>The text with every occurrence of Part removed.</summary>
    Public Function RemoveSubstrFrom(Text As String, Part As String) As String
        If String.IsNullOrEmpty(Part) Then Return Text
        Return Text.Replace(Part, "")
    End Function

    ''' <summary>The text after the first occurrence of Tag, or "" when the tag is absent.</summary>
    Public Function FindTagValue(Text As String, Tag As String) As String
        Dim Pos As Integer = Text.IndexOf(Tag, StringComparison.OrdinalIgnoreCase)
        If Pos < 0 Then Return ""
        Return Text.Substring(Pos + Tag.Length)
    End Function

    ''' <summary>The line trimmed, with tabs and runs of spaces turned into one space, ready for Split(" ").</summary>
    Public Function RemoveExtraSpacesFromString(Line As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(Line, "[ \t]+", " ").Trim
    End Function

    ''' <summary>Number text without brackets, quotes and spaces, e.g. " (2.5) " gives "2.5".</summary>
    Public Function CleanNumberText(Text As String) As String
        Return Text.Trim(" "c, "("c, ")"c, "["c, "]"c, "{"c, "}"c, """"c, "'"c)
    End Function

    ''' <summary>The folder part of a file path, with its trailing separator: "C:\a\b.txt" gives "C:\a\".</summary>
    Public Function GetFilePath(FullPath As String) As String
        Dim Folder As String = IO.Path.GetDirectoryName(FullPath)
        If String.IsNullOrEmpty(Folder) Then Return ""
        Return Folder & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>The folder if it exists, otherwise the user's Documents folder (for dialog start folders).</summary>
    Public Function NormalizeFolderPath(Folder As String) As String
        If String.IsNullOrEmpty(Folder) OrElse Not IO.Directory.Exists(Folder) Then Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Return Folder
    End Function

    ''' <summary>The file name without its extension.</summary>
    Public Function FileNameWithoutExtension(FileName As String) As String
        Return IO.Path.GetFileNameWithoutExtension(FileName)
    End Function

#End Region

#Region "Windows and drawing"

    ''' <summary>
    ''' Places Child over Owner: in its top-right, bottom-left or bottom-right corner, or centred.
    ''' MDI children are placed in their MDI client's coordinates, other forms in screen coordinates.
    ''' </summary>
    Public Sub SetWindowPlacement(Owner As Form, Child As Form, Method As eWindowPlacementMethod)
        Dim r As Rectangle = If(Owner.IsMdiChild AndAlso Owner.Parent IsNot Nothing, Owner.Parent.RectangleToScreen(Owner.Bounds), Owner.Bounds)
        Dim p As Point
        Select Case Method
            Case eWindowPlacementMethod.cTopRightPlacement : p = New Point(r.Right - Child.Width, r.Top)
            Case eWindowPlacementMethod.cBottomLeftPlacement : p = New Point(r.Left, r.Bottom - Child.Height)
            Case eWindowPlacementMethod.cBottomRightPlacement : p = New Point(r.Right - Child.Width, r.Bottom - Child.Height)
            Case Else : p = New Point(r.Left + (r.Width - Child.Width) \ 2, r.Top + (r.Height - Child.Height) \ 2)
        End Select
        If Child.MdiParent IsNot Nothing Then
            Dim Client As MdiClient = Child.MdiParent.Controls.OfType(Of MdiClient).FirstOrDefault
            If Client IsNot Nothing Then p = Client.PointToClient(p)
        End If
        Child.StartPosition = FormStartPosition.Manual
        Child.Location = New Point(Math.Max(0, p.X), Math.Max(0, p.Y))
    End Sub

    ''' <summary>Copies the formatted text of one rich text box into another.</summary>
    Public Sub CopyRichTextBox(Source As RichTextBox, Target As RichTextBox)
        Target.Rtf = Source.Rtf
    End Sub

    ''' <summary>The font written by the layout files (FontConverter's invariant text, e.g. "Arial, 9pt, style=Bold").</summary>
    Public Function SetFont(FontText As String) As Font
        Return CType(New FontConverter().ConvertFromInvariantString(FontText), Font)
    End Function

    ''' <summary>
    ''' Writes a label at (x, y) on a box filled with BackColor and outlined with BorderColor, unless
    ''' Transparent is set.
    ''' </summary>
    Public Sub DrawText(g As Graphics, Text As String, TextFont As Font, TextColor As Color, BorderColor As Color, BackColor As Color, x As Integer, y As Integer, Transparent As Boolean)
        Dim Size As Size = TextRenderer.MeasureText(Text, TextFont)
        Dim Box As New Rectangle(x, y, Size.Width, Size.Height)
        If Not Transparent Then
            Using Fill As New SolidBrush(BackColor)
                g.FillRectangle(Fill, Box)
            End Using
            Using Border As New Pen(BorderColor)
                g.DrawRectangle(Border, Box)
            End Using
        End If
        TextRenderer.DrawText(g, Text, TextFont, Box.Location, TextColor)
    End Sub

    ''' <summary>The pen dash style for a chart line style (NotSet draws solid).</summary>
    Public Function ConvertDashStyle(Style As ChartDashStyle) As Drawing2D.DashStyle
        Select Case Style
            Case ChartDashStyle.Dash : Return Drawing2D.DashStyle.Dash
            Case ChartDashStyle.DashDot : Return Drawing2D.DashStyle.DashDot
            Case ChartDashStyle.DashDotDot : Return Drawing2D.DashStyle.DashDotDot
            Case ChartDashStyle.Dot : Return Drawing2D.DashStyle.Dot
            Case Else : Return Drawing2D.DashStyle.Solid
        End Select
    End Function

    ' The line style combo box (LineStyleComboBox) lists solid, dot, dash, dash-dot, dash-dot-dot.
    Private ReadOnly ComboLineStyles As ChartDashStyle() = {ChartDashStyle.Solid, ChartDashStyle.Dot, ChartDashStyle.Dash, ChartDashStyle.DashDot, ChartDashStyle.DashDotDot}

    ''' <summary>The chart line style of a line style combo box index (solid when nothing is selected).</summary>
    Public Function AFL2LSC_DLG_CB(Index As Integer) As ChartDashStyle
        If Index < 0 OrElse Index >= ComboLineStyles.Length Then Return ChartDashStyle.Solid
        Return ComboLineStyles(Index)
    End Function

    ''' <summary>The line style combo box index of a chart line style.</summary>
    Public Function LSC2AFL_DLG_CB(Style As ChartDashStyle) As Integer
        Return Math.Max(0, Array.IndexOf(ComboLineStyles, Style))
    End Function

#End Region

End Module
