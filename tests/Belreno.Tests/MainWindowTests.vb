Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Belreno

' The main window's jobs: settings saved at exit and read at start, the licence decision shown in
' the splash, File > New and printing after a preview.
<Collection("Main form")>
Public Class MainWindowTests
    Private Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ' Settings go to the main form's DocumentsFolder & "\Belreno.set", a folder of the test here.
    Friend Shared Sub InTempDocuments(job As Action(Of String))
        Dim main = FileFormatTests.MainForm()
        Dim savedFolder As String = main.DocumentsFolder
        Dim savedCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        main.DocumentsFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "MainWindowTests_" & Guid.NewGuid().ToString("N"))).FullName
        Try
            job(main.DocumentsFolder)
        Finally
            Thread.CurrentThread.CurrentCulture = savedCulture
            Directory.Delete(main.DocumentsFolder, True)
            main.DocumentsFolder = savedFolder
        End Try
    End Sub

    ' As QuitScript saves at exit and Belreno_Load reads at the next start.
    <Fact>
    Public Sub SettingsSavedAtExitAreReadAtTheNextStart()
        InTempDocuments(
            Sub(folder)
                Dim PM As New PersistentMemory()
                PM.Geometry.Top = 150
                PM.Geometry.Left = 200
                PM.Geometry.Width = 1024
                PM.Geometry.Height = 700
                PM.Geometry.WindowState = FormWindowState.Maximized
                PM.MainLevel.EmailSMTP = "localhost"
                PM.MainLevel.OptimizedRendering = False
                PM.MainLevel.LastClockTimeJD = 2459876.543214
                PM.MainLevel.ColorDialogCustomColors(1) = 255
                PM.AAVSOlcg.UsedStarNamesList.AddRange({"RR Lyr", "SS Cyg"})
                ' Numbers are written in one fixed culture whatever the thread's culture.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
                PM.SaveMemoryNow()
                Assert.Single(Directory.GetFiles(folder, "*.set"))
                ' Every section is a child of the root, not of the section written before it.
                Dim saved As New Xml.XmlDocument
                saved.Load(Directory.GetFiles(folder, "*.set").Single)
                Assert.NotNull(saved.SelectSingleNode("/*/AAVSOlcgRoot"))

                Dim Back As New PersistentMemory()
                Back.ReadMemoryFromFile()
                Assert.Equal({150S, 200S, 1024S, 700S}, {Back.Geometry.Top, Back.Geometry.Left, Back.Geometry.Width, Back.Geometry.Height})
                Assert.Equal(FormWindowState.Maximized, Back.Geometry.WindowState)
                Assert.Equal("localhost", Back.MainLevel.EmailSMTP)
                Assert.False(Back.MainLevel.OptimizedRendering)
                ' Saved as an offset from JD 2450000 rounded to 5 decimals.
                Assert.Equal(2459876.54321, Back.MainLevel.LastClockTimeJD, 6)
                Assert.Equal(255, Back.MainLevel.ColorDialogCustomColors(1))
                Assert.Equal(16777215, Back.MainLevel.ColorDialogCustomColors(0))
                Assert.Equal({"RR Lyr", "SS Cyg"}, Back.AAVSOlcg.UsedStarNamesList)
                ' A stored 0 is never kept for the phase digits nor for the dot size.
                Assert.Equal(2S, Back.MainLevel.PhaseSignificantDigits)
                Assert.Equal(3, Back.MainLevel.DotSize)
            End Sub)
    End Sub

    ' At the first start there is no settings file: every setting keeps its initial value.
    <Fact>
    Public Sub WithoutASettingsFileTheInitialValuesStay()
        InTempDocuments(
            Sub(folder)
                Dim PM As New PersistentMemory()
                PM.ReadMemoryFromFile()
                Assert.True(PM.MainLevel.OptimizedRendering)
                Assert.Equal(10000L, PM.MainLevel.OptimizedRenderingTreshold)
                ' Time, frequency, brightness and theta are shown with real digits, not as whole numbers.
                Assert.Equal({5S, 5S, 3S, 4S}, {PM.MainLevel.TimeSignificantDigits, PM.MainLevel.FrequencySignificantDigits, PM.MainLevel.BrightnessSignificantDigits, PM.MainLevel.ThetaSignificantDigits})
                Assert.Empty(Directory.GetFiles(folder))
            End Sub)
    End Sub

    ' No licence key: the splash's registration line (RegistrationInfoDetermination) gives the
    ' trial with its days left, never the licensed branch.
    <Fact>
    Public Sub WithoutAKeyTheTrialDecides()
        Dim Licence As New SiLP()
        Dim Check = GetType(SiLP).GetMethod("CheckNumberWithAlgorithm", All)
        Assert.Equal(-1, CInt(Check.Invoke(Licence, {-1.0, ""})))
        Assert.Equal("trial will expire in 10", Licence.RegistrationInfoDetermination().Substring(0, 23))
        Dim RegKeyStr As String = "", HWFP As String = "", ExpDate As String = ""
        Licence.RegKeyCheck(RegKeyStr, HWFP, ExpDate)
        Assert.Equal(RegKeyStr, HWFP)
        Assert.NotEqual(ExpDate, HWFP)
    End Sub

    ' File > New: an empty light-curve window, an MDI child of the main form, in its list.
    <Fact>
    Public Sub FileNewOpensAnEmptyLightCurveWindow()
        Dim main = FileFormatTests.MainForm()
        Dim before As Integer = main.ObsWins.Count
        GetType(Global.Belreno.Belreno).GetMethod("DoCreateAndDisplayNewObservationWindow", All).Invoke(main, Nothing)
        Assert.Equal(before + 1, main.ObsWins.Count)
        Dim Win As ObsWindow = main.ObsWins.Last
        Assert.Same(main, Win.ObsWinForm.MdiParent)
        Assert.Equal("Light curve " & main.ObsWinCounter, Win.ObsWinForm.Text)
        Assert.Empty(Win.ObsSets)
        Assert.Equal(Base.GetJulianDateNow(), Win.CreationDateJD, 2)
    End Sub

    ' File > Print after File > PrintPreview: Mono's preview leaves its own controller on the one
    ' print document; CreatePrintDocument, run first by page setup, preview and print, replaces it.
    <Fact>
    Public Sub PrintAfterAPreviewPrintsAgain()
        Dim main = FileFormatTests.MainForm()
        Dim Doc = CType(GetType(Global.Belreno.Belreno).GetProperty("mPrintDocument", All).GetValue(main), PrintDocument)
        Doc.PrintController = New PrintControllerWithStatusDialog(New PreviewPrintController())
        GetType(Global.Belreno.Belreno).GetMethod("CreatePrintDocument", All).Invoke(main, Nothing)
        Assert.IsType(Of StandardPrintController)(Doc.PrintController)
    End Sub
End Class
