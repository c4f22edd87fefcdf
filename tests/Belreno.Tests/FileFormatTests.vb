Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting
Imports Belreno

' Layout files saved and opened by the main form, and the import formats read by their parsers.
<Collection("Main form")>
Public Class FileFormatTests
    Private Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance

    Friend Shared Function MainForm() As Global.Belreno.Belreno
        Dim forms As Object = GetType(ObsWindow).Assembly.GetType("Belreno.My.MyProject").GetProperty("Forms", All).GetValue(Nothing)
        Dim main = CType(forms.GetType().GetProperty("Belreno", All).GetValue(forms), Global.Belreno.Belreno)
        ' As the form's Load does before any window is made.
        main.IsMdiContainer = True
        main.CM.AssignColorSchemes()
        Return main
    End Function

    ' Calls a private member of the program (a module is given by its type name).
    Friend Shared Function Run(target As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf target Is String, GetType(ObsWindow).Assembly.GetType("Belreno." & CStr(target)), target.GetType())
        Dim m As MethodInfo = t.GetMethods(All).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Dim result As Object = m.Invoke(If(TypeOf target Is String, Nothing, target), args)
        Return result
    End Function

    Private Shared Function TempFile(name As String, Optional text As String = Nothing) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FileFormatTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, name)
        If text IsNot Nothing Then IO.File.WriteAllText(file, text)
        Return file
    End Function

    Private Shared Function NewSet(ParamArray points() As Double) As ObsSet
        Dim s As New ObsSet
        ReDim s.obs(points.Length \ 2 - 1)
        For i As Integer = 0 To s.obs.Length - 1
            s.obs(i) = New ObsSet.Observation With {.jd = points(2 * i), .mag = points(2 * i + 1), .mag_error = 0.01, .Filter = "V", .ObsCode = "ABC", .Active = (i <> 1)}
        Next
        Return s
    End Function

    <Fact>
    Public Sub LayoutWithTwoSetsAndCursorsIsSavedAndOpenedAgain()
        Dim main = MainForm()
        main.ObsWins.Clear() ' the layout holds only this window, not those other tests left
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        win.ObsSetAdd(NewSet(2459000.1, 12.1, 2459000.6, 12.5, 2459001.2, 12.3), "first", "AB", Color.Red, 7, Color.Silver, True, False)
        win.ObsSetAdd(NewSet(2459002.4, 11.9, 2459003.0, 12.0), "second", "CD", Color.Blue, 4, Color.Gray, False, True)
        win.ObsWinForm.LeftMarginCursorVisible = True
        win.ObsWinForm.LeftMarginCursorJD = 2459000.4
        win.ObsWinForm.RightMarginCursorJD = 2459002.9
        win.ObsWinForm.GridColor = Color.Green
        win.ObsWinForm.GridLineStyle = ChartDashStyle.Dash
        Dim file As String = TempFile("layout.pml")
        Run(main, "AutoSaveLayoutFile", file)
        Assert.True(New aZipArchive().TestForZipArchive(file))

        Run(main, "OpenLayoutFile", file, CShort(1))
        Assert.Equal(2, main.ObsWins.Count)
        Dim back As ObsWindow = main.ObsWins.Last
        Assert.Equal(2, back.GetObsSetsCount())
        Assert.Equal({"first", "second"}, back.ObsSets.Select(Function(s) s.Description))
        Assert.Equal(Color.Red.ToArgb, back.ObsSets(0).MarkerColor.ToArgb)
        Assert.Equal(Color.Blue.ToArgb, back.ObsSets(1).MarkerColor.ToArgb)
        Assert.Equal(7S, back.ObsSets(0).MarkerSize)
        Assert.True(back.ObsSets(1).HeliocentricCorrected)
        Assert.False(back.ObsSets(1).MagErrorVisible)
        Assert.Equal({2459000.1, 2459000.6, 2459001.2}, back.ObsSets(0).obs.Select(Function(o) o.jd))
        Assert.Equal({12.1, 12.5, 12.3}, back.ObsSets(0).obs.Select(Function(o) o.mag))
        Assert.False(back.ObsSets(0).obs(1).Active)
        Assert.True(back.ObsWinForm.LeftMarginCursorVisible)
        Assert.False(back.ObsWinForm.RightMarginCursorVisible)
        Assert.Equal(2459000.4, back.ObsWinForm.LeftMarginCursorJD)
        Assert.Equal(2459002.9, back.ObsWinForm.RightMarginCursorJD)
        Assert.Equal(Color.Green.ToArgb, back.ObsWinForm.GridColor.ToArgb)
        Assert.Equal(ChartDashStyle.Dash, back.ObsWinForm.GridLineStyle)
    End Sub

    ' A periodogram from the program's Lomb-Scargle run and the phase window its frequency-cursor
    ' command opens come back with the light curve, from an archive renamed after saving.
    <Fact>
    Public Sub LayoutWithPeriodogramAndPhaseWindowOpensAgainUnderANewName()
        Dim main = MainForm()
        main.ObsWins.Clear()
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        win.ObsSetAdd(NewSet(Enumerable.Range(0, 80).SelectMany(Function(i) {2459000.0 + i * 0.37, 12.0 + 0.3 * Math.Sin(2 * Math.PI * i * 0.37 / 0.7)}).ToArray), "sine", "AB", Color.Red, 5, Color.Silver, True, False)
        Dim method As New Period_LombScargle
        method.SetParentObsWinForm(win.ObsWinForm)
        method.PeriodLomb(Base.PMethod.cLombAnalysis, 0.5, 2.0, 500, StringTable.BaseDays, StringTable.UnitTime, 0, 0, 0, 0.01, 0.05)
        Dim perForm As PerWindowForm = method.ParentPerWin.PerWinForm
        perForm.CreatePeriodAtFrequencyCursor()
        Dim phase As PhaseWindowForm = perForm.PhaseWinForm
        phase.GridColor = Color.Orange
        phase.LeftMarginCursorVisible = True
        phase.LeftMarginCursorPhase = 0.25
        phase.DoublePhaseView = False
        phase.Width = 610
        Dim saved As String = TempFile("saved.pml")
        Run(main, "AutoSaveLayoutFile", saved)
        Dim renamed As String = Path.Combine(Path.GetDirectoryName(saved), "renamed.pml")
        IO.File.Move(saved, renamed)

        Run(main, "OpenLayoutFile", renamed, CShort(13))
        Assert.Equal(2, main.ObsWins.Count)
        Dim perBack As PerWindow = main.ObsWins.Last.PerWins.Single
        Assert.Equal(method.ParentPerWin.Thetas, perBack.Thetas)
        Assert.Equal(perForm.FrequencyIndicatorFreq, perBack.PerWinForm.FrequencyIndicatorFreq)
        Dim phaseBack As PhaseWindowForm = perBack.PerWinForm.PhaseWinForm
        Assert.Same(perBack, phaseBack.ParentPerWin)
        Assert.Equal(Color.Orange.ToArgb, phaseBack.GridColor.ToArgb)
        Assert.True(phaseBack.LeftMarginCursorVisible)
        Assert.Equal(0.25, phaseBack.LeftMarginCursorPhase)
        Assert.False(phaseBack.DoublePhaseView)
        Assert.Equal(610, phaseBack.Width)
        Assert.Equal(phase.ParentPhaseWin.PhasePoints.Select(Function(p) p.phase), phaseBack.ParentPhaseWin.PhasePoints.Select(Function(p) p.phase))
        Assert.False(IO.File.Exists(Path.ChangeExtension(renamed, ".xml")))
    End Sub

    ' A Belreno 2 layout is read line by line: header, window count, then per window its overlays,
    ' sets, place (twips), labels and axes, each set with its observations "JD mag error active",
    ' the note pad and the periodogram count.
    <Fact>
    Public Sub Belreno2LayoutGivesItsWindowWithItsSet()
        Dim lines As New List(Of String) From {"Belreno binary 1.40", "Layout v1", "1", "1", "0", "K1", "1",
            "300", "300", "9000", "6000", "0", "2459000", "2459004", "11.8", "12.6", "", "JD", "Magnitude"}
        lines.AddRange(Enumerable.Repeat("1", 22).Concat(Enumerable.Repeat("", 5)).Concat({"2459000", "2459004", "11.8", "12.6"}).Concat(Enumerable.Repeat("", 5)))
        lines.AddRange({"Legacy star", "", "1", "0", "", "0", "S1", "", "first", "ABC", "0", "0", "0", "0", "0", "255", "3", "2", "1", "0", "0", "0",
            "2459000", "2459004", "11.8", "12.6", "12.2", "first", "0", "1", "2459000.1 12.1 0.01 1", "2459000.6 12.5 0.01 0", "2459001.2 12.3 0.02 1", "",
            "0 0 3000 2000 0", "0", "0"})
        Dim win = OpenImport("old.bel", String.Join(vbCrLf, lines) & vbCrLf)
        Assert.Equal({"first"}, win.ObsSets.Select(Function(s) s.Description))
        Assert.Equal(Color.Red.ToArgb, win.ObsSets(0).MarkerColor.ToArgb)
        Assert.All(win.ObsSets(0).obs, Sub(o) Assert.Equal(win.ObsSets(0).Key, o.ObsSetKey))
        Assert.Equal("2459000.1/12.1/0.01/ 2459000.6/12.5/0.01/x 2459001.2/12.3/0.02/", Points(win.ObsSets(0)))
    End Sub

    ' The add-set dialog reads the settings file again when it opens: the column kinds saved there
    ' come back, so the next set added still has its time and magnitude columns.
    <Fact>
    Public Sub AddSetDialogColumnKindsSurviveTheSettingsFile()
        MainWindowTests.InTempDocuments(
            Sub(folder)
                Dim main = MainForm()
                main.ScaleX = 1 : main.ScaleY = 1   ' as the form's Load sets them at 96 DPI
                Dim Kinds = {PersistentMemory.cAddObsSet.eColumnAttribute.cTime, PersistentMemory.cAddObsSet.eColumnAttribute.cMag, PersistentMemory.cAddObsSet.eColumnAttribute.cMagError}
                main.PM.AddObsSet.NbrColumns = 3
                main.PM.AddObsSet.ColumnAttributes = Kinds.ToArray
                main.PM.SaveMemoryNow()
                Call New AddObsSetForm().Initialize(main.CreateNewObsWin(False, True).ObsWinForm)
                Assert.Equal(Kinds, main.PM.AddObsSet.ColumnAttributes)
            End Sub)
    End Sub

    ' A clipboard paste of two columns with LF line ends and none after the last row lists every row.
    <Fact>
    Public Sub AddSetDialogListsEveryRowOfATwoColumnLFPaste()
        Dim main = MainForm()
        main.ScaleX = 1 : main.ScaleY = 1
        Dim f As New AddObsSetForm
        f.Initialize(main.CreateNewObsWin(False, True).ObsWinForm)     ' reads the saved settings; the columns are set after it
        main.PM.AddObsSet.NbrColumns = 2
        main.PM.AddObsSet.ColumnAttributes = {PersistentMemory.cAddObsSet.eColumnAttribute.cTime, PersistentMemory.cAddObsSet.eColumnAttribute.cMag}
        main.PM.AddObsSet.DelimiterIndex = 0
        Windows.Forms.Clipboard.SetText("2460000.1,11.1" & vbLf & "2460000.2,11.2" & vbLf & "2460000.3,11.3")
        Run(f, "Paste_From_Clipboard")
        Dim lv = CType(GetType(AddObsSetForm).GetProperty("ListView1", All).GetValue(f), Windows.Forms.ListView)
        Assert.Equal({"2460000.1 11.1", "2460000.2 11.2", "2460000.3 11.3"}, lv.Items.Cast(Of Windows.Forms.ListViewItem).Select(Function(r) r.Text & " " & r.SubItems(1).Text))
    End Sub

    ' AAVSO effective picked from the dialog's format menu after an ASAS-SN format gives the window
    ' one set per filter, not one ASAS-SN set.
    <Fact>
    Public Sub AddSetDialogFormatPickedFromTheMenuDecidesTheSets()
        MainWindowTests.InTempDocuments(
            Sub(folder)
                Dim main = MainForm()
                main.ScaleX = 1 : main.ScaleY = 1
                main.PM.AddObsSet.ModifyFormatSelectedFormat = PersistentMemory.cAddObsSet.eModifyFormatSelectedFormat.cFixed
                main.PM.AddObsSet.ModifyFormatFixedFormat = PersistentMemory.cAddObsSet.eModifyFormatFixedFormat.cASASSN_V
                main.PM.SaveMemoryNow()
                Dim win = main.CreateNewObsWin(False, True)
                Dim f As New AddObsSetForm
                f.Initialize(win.ObsWinForm)
                Run(f, "ModifyFormat_File_Button_aavsoEFF_Click")
                Dim lv = CType(GetType(AddObsSetForm).GetProperty("ListView1", All).GetValue(f), Windows.Forms.ListView)
                lv.Items.Add(New Windows.Forms.ListViewItem({"2460000.1", "11.1", "0.01", "V", "XYZ"}))
                lv.Items.Add(New Windows.Forms.ListViewItem({"2460000.2", "11.9", "0.01", "B", "XYZ"}))
                Run(f, "OKBtn_Click", f, EventArgs.Empty)
                Assert.False(win.IsASASSNLightCurve)
                Assert.Equal(2, win.GetObsSetsCount())
            End Sub)
    End Sub

    ' Opens a file as File > Open does with no type chosen (the format is detected) and returns the
    ' new window.
    Private Shared Function OpenImport(name As String, text As String) As ObsWindow
        Dim main = MainForm()
        Dim before As Integer = main.ObsWins.Count
        Run(main, "OpenLayoutFile", TempFile(name, text), CShort(13))
        Assert.Equal(before + 1, main.ObsWins.Count)
        Return main.ObsWins.Last
    End Function

    Private Shared Function Points(s As ObsSet) As String
        Return String.Join(" ", s.obs.Select(Function(o) String.Format(Globalization.CultureInfo.InvariantCulture, "{0}/{1}/{2}/{3}{4}{5}",
                                o.jd, o.mag, If(Math.Abs(o.mag_error) = 9.99E+101, "-", CStr(o.mag_error)), o.Filter, If(o.FainterThan, "<", ""), If(o.Active, "", "x"))))
    End Function

    <Fact>
    Public Sub AAVSOExtendedFormatGivesOneSetPerFilter()
        Dim win = OpenImport("report.txt", String.Join(vbCrLf,
            "#DELIM=,", "#TYPE=EXTENDED", "#OBSCODE=XYZ", "#SOFTWARE=Delimited AAVSO File", "#DELIM=,", "#DATE=JD", "#OBSTYPE=CCD",
            "#STARID,DATE,MAGNITUDE,MAGERR,FILTER,TRANS,MTYPE,CNAME,CMAG,KNAME,KMAG,AMASS,GROUP,CHART,NOTES",
            "RR LYR,2459000.5,7.512,0.005,V,NO,STD,na,na,na,na,na,na,X1,na",
            "RR LYR,2459000.6,8.012,na,B,NO,STD,na,na,na,na,na,na,X1,na",
            "# a remark",
            "RR LYR,2459000.7,<7.9,0.010,V,NO,STD,na,na,na,na,na,na,X1,na") & vbCrLf)
        Assert.Equal(2, win.GetObsSetsCount())
        Assert.Equal("2459000.5/7.512/0.005/V 2459000.7/7.9/0.01/V<", Points(win.ObsSets(0)))
        Assert.Equal("2459000.6/8.012/-/B", Points(win.ObsSets(1)))
        Assert.Equal({"XYZ"}, win.ObsSets(0).obs.Select(Function(o) o.ObsCode).Distinct())

        ' A comment after the last data line adds no empty observation.
        win = OpenImport("report2.txt", String.Join(vbCrLf,
            "#DELIM=,", "#TYPE=EXTENDED", "#OBSCODE=XYZ", "#SOFTWARE=Delimited AAVSO File", "#DELIM=,", "#DATE=JD", "#OBSTYPE=CCD",
            "#STARID,DATE,MAGNITUDE,MAGERR,FILTER,TRANS,MTYPE,CNAME,CMAG,KNAME,KMAG,AMASS,GROUP,CHART,NOTES",
            "RR LYR,2459000.5,7.512,0.005,V,NO,STD,na,na,na,na,na,na,X1,na",
            "# end") & vbCrLf)
        Assert.Equal("2459000.5/7.512/0.005/V", Points(win.ObsSets.Single))
    End Sub

    <Fact>
    Public Sub AAVSODataDownloadKeepsUnvalidatedObservationsInactive()
        Dim win = OpenImport("aid.csv", String.Join(vbLf,
            "JD,Magnitude,Uncertainty,HQuncertainty,Band,Observer Code,Comment Code(s),Comp Star 1,Comp Star 2,Charts,Comments,Transfomed,Airmass,Validation Flag,Cmag,Kmag,HJD,Star Name,Observer Affiliation",
            "2459000.5,7.5,0.01,,V,ABC,,,,,,0,,V,,,,RR Lyr,AAVSO",
            "2459001.5,<9.0,,,Vis.,DEF,,,,,,0,,T,,,,RR Lyr,AAVSO") & vbLf)
        Assert.Equal(1, win.GetObsSetsCount())
        Assert.Equal("2459000.5/7.5/0.01/V 2459001.5/9/-/Vis.<x", Points(win.ObsSets(0)))
    End Sub

    <Fact>
    Public Sub ASAS3FileGivesOneSetPerDatasetWithEveryLine()
        Dim win = OpenImport("asas.txt", String.Join(vbLf,
            "#desig= 183952-3327.4",
            "#dataset= 1",
            "#     HJD      MAG_0  MAG_1    MER_0 MER_1 GRADE FRAME",
            "  1952.61464 11.520 11.683  0.050 0.043 A 12345",
            "  1953.60000 29.999 11.700  0.050 0.040 B 12346",
            "#dataset= 2",
            "#     HJD      MAG_0  MAG_1    MER_0 MER_1 GRADE FRAME",
            "  2000.50000 11.600 11.650  0.030 0.031 A 22345") & vbLf)
        Assert.Equal(2, win.GetObsSetsCount())
        Assert.Equal("2451952.61464/11.52/0.05/MAG_0 2451952.61464/11.683/0.043/MAG_1 2451953.6/11.7/0.04/MAG_1", Points(win.ObsSets(0)))
        Assert.Equal("2452000.5/11.6/0.03/MAG_0 2452000.5/11.65/0.031/MAG_1", Points(win.ObsSets(1)))
        Assert.Equal({"A", "A", "B"}, win.ObsSets(0).obs.Select(Function(o) o.ObsCode))
    End Sub

    <Fact>
    Public Sub ASASSNFileGivesOneSetPerFilterWithFullJDsAndUpperLimits()
        Dim win = OpenImport("asassn.csv", String.Join(vbLf,
            "HJD,UT Date,Camera,FWHM,Limit,mag,mag_err,flux(mJy),flux_err,Filter",
            "2458000.5,2017-09-04,bd,1.5,17.1,13.20,0.02,20.1,0.4,V",
            "8001.5,2017-09-05,bd,1.5,17.1,>17.10,99.99,0.1,0.4,V",
            "2458002.5,2017-09-06,bq,1.5,17.1,13.50,0.03,18.1,0.4,g") & vbLf)
        Assert.Equal(2, win.GetObsSetsCount())
        Assert.Equal("2458000.5/13.2/0.02/V 2458001.5/17.1/99.99/V<", Points(win.ObsSets(0)))
        Assert.Equal("2458002.5/13.5/0.03/g", Points(win.ObsSets(1)))
        Assert.True(win.ObsSets(0).IsASASSNObsSet)
    End Sub

    <Fact>
    Public Sub ALCDEFFileGivesOneSetPerMetadataBlock()
        Dim win = OpenImport("lc.alcdef", String.Join(vbLf,
            "STARTMETADATA", "OBJECTNAME=1234 Asteroid", "FILTER=R", "ENDMETADATA",
            "DATA=2459000.10|14.20|0.02", "DATA=2459000.20|14.30", "ENDDATA",
            "STARTMETADATA", "OBJECTNAME=1234 Asteroid", "FILTER=V", "DELIMITER=TAB", "ENDMETADATA",
            "DATA=2459001.10" & vbTab & "14.60" & vbTab & "0.03", "ENDDATA") & vbLf)
        Assert.Equal({"1234 Asteroid R #1", "1234 Asteroid V #2"}, win.ObsSets.Select(Function(s) s.Description))
        Assert.Equal("2459000.1/14.2/0.02/R 2459000.2/14.3/-/R", Points(win.ObsSets(0)))
        Assert.Equal("2459001.1/14.6/0.03/V", Points(win.ObsSets(1)))
    End Sub

    ' The readers of downloaded data, fed the text they parse after the download. Not tested: formats
    ' recognised or split by hidden tokens no real file can hold (LP ZALVONOR report, DASCH, ZTF
    ' IRSA and Lasair, CSDR2, Hipparcos); AIP4Win 2 shares the AAVSO extended reader.
    Private Shared Function Keyed(ParamArray keys() As String) As ObsSet()
        Return keys.Select(Function(k) New ObsSet With {.Key = k}).ToArray
    End Function

    <Fact>
    Public Sub NSVSAndSuperWASPRowsBecomeObservationsUntilTheFirstEmptyRow()
        For Each reader In {("File_NSVS", "NSVS_Get_LC", "CV", "[7]"), ("File_SuperWASP", "WASP_Get_LC", "V", "[SuperWASP]")}
            Dim s = Keyed("1")(0)
            Assert.True(CBool(Run(reader.Item1, reader.Item2, "2451300.5,12.10,0.02,7" & vbLf & "2451301.5,12.30,0.03,7" & vbLf & vbLf & "2451302.5,12.5,0.03,7", s, "star")))
            Assert.Equal("2451300.5/12.1/0.02/" & reader.Item3 & " 2451301.5/12.3/0.03/" & reader.Item3, Points(s))
            Assert.Equal({reader.Item4}, s.obs.Select(Function(o) o.ObsCode).Distinct())
        Next
    End Sub

    <Fact>
    Public Sub GaiaRowsGoToTheGSetAndSkyMapperRowsToTheirFilterSets()
        Dim gaia = Keyed("1")(0)
        Assert.True(CBool(Run("File_Gaia", "LoadGaiaCsvData", "2457000.5,15.1,0.01" & vbLf & "2457001.5,15.2,0.02" & vbLf, gaia, "Gaia DR3", GaiaFluxUnits.MAGNITUDES, GaiaSource.GaiaDR3)))
        Assert.Equal("2457000.5/15.1/0.01/G 2457001.5/15.2/0.02/G", Points(gaia))
        Dim sets = Keyed("u", "v", "g", "r", "i", "z")
        Dim args As Object() = {"2457000.5,15.1,0.01,g" & vbLf & "2457001.5,14.8,0.02,r" & vbLf & "2457002.5,15.0,0.02,g" & vbLf,
                                sets(0), sets(1), sets(2), sets(3), sets(4), sets(5), "SMSS J1"}
        Assert.True(CBool(Run("File_SkyMapper", "LoadSkyMapperCsvData", args)))
        Assert.Equal("2457000.5/15.1/0.01/g 2457002.5/15/0.02/g", Points(sets(2)))
        Assert.Equal("2457001.5/14.8/0.02/r", Points(sets(3)))
        Assert.Empty(sets(4).obs)
    End Sub

    <Fact>
    Public Sub GaiaRowsWithoutAnErrorColumnAreAllKept()
        Dim gaia = Keyed("1")(0)
        Assert.True(CBool(Run("File_Gaia", "LoadGaiaCsvData", "2457000.5,15.1" & vbLf & "2457001.5,15.2" & vbLf, gaia, "Gaia DR3", GaiaFluxUnits.MAGNITUDES, GaiaSource.GaiaDR3)))
        Assert.Equal("2457000.5/15.1/0/G 2457001.5/15.2/0/G", Points(gaia))
    End Sub

    <Fact>
    Public Sub PanSTARRSFluxesBecomeMagnitudesAndBadFramesAreDropped()
        Dim parse As Object() = {0.5, New String() {"58000.0,1,36.31,0.3631,0.9", "58001.0,2,3.631,0.03631,0.2", "58002.0,1,-999,-999,-999", ""}, Nothing}
        Assert.True(CBool(Run("File_PanSTARRS", "Parse_PanSTARRS_LC_json", parse)))
        Dim sets = Keyed("g", "r", "i", "z", "y")
        Assert.True(CBool(Run("File_PanSTARRS", "PlaceObs_on_ObsSet", sets(0), sets(1), sets(2), sets(3), sets(4), parse(2), "PSO J1,x")))
        Assert.Equal("2458000.5/5/0.0108574/g", Points(sets(0)).Replace("0.010857362", "0.0108574"))
        Assert.Equal(1, sets(1).obs.Length)
        Assert.Equal(7.5, sets(1).obs(0).mag, 9)
        Assert.False(sets(1).obs(0).Active)
        Assert.Equal("[PanSTARRS r PSO J1]", sets(1).obs(0).ObsCode)
    End Sub

    <Fact>
    Public Sub KeplerAndTESSFitsLightCurvesBecomeObservations()
        Dim fits As New List(Of Byte)
        For Each header As String() In {New String() {"SIMPLE  =                    T", "NAXIS   =                    0"},
                            New String() {"XTENSION= 'BINTABLE'", "NAXIS1  =                   16", "NAXIS2  =                    2", "TFIELDS =                    3",
                             "TTYPE1  = 'TIME    '", "TFORM1  = 'D       '", "TTYPE2  = 'SAP_FLUX'", "TFORM2  = 'E       '",
                             "TTYPE3  = 'SAP_FLUX_ERR'", "TFORM3  = 'E       '", "BJDREFI =              2454833", "BJDREFF =   0.00000000"}}
            For Each c In header.Concat({"END"})
                fits.AddRange(System.Text.Encoding.ASCII.GetBytes(c.PadRight(80)))
            Next
            While fits.Count Mod 2880 <> 0
                fits.Add(32)
            End While
        Next
        For Each row In {(100.5, 1000.0F, 10.0F), (101.5, 2000.0F, 20.0F)}
            For Each b In {BitConverter.GetBytes(row.Item1), BitConverter.GetBytes(row.Item2), BitConverter.GetBytes(row.Item3)}
                Array.Reverse(b)
                fits.AddRange(b)
            Next
        Next
        Dim rows As String = FitsLightCurve.ReadRows(fits.ToArray(), "SAP_FLUX", False).ToString
        Dim kepler = Keyed("1")(0)
        Assert.True(CBool(Run("File_Kepler1", "Kepler1_GetLC", rows, kepler, "KIC 1", False)))
        Assert.Equal("2454933.5/1000/10/CLEAR 2454934.5/2000/20/CLEAR", Points(kepler))
        Dim tess = Keyed("1")(0)
        Assert.True(CBool(Run("File_TESS", "TESS_SetupObsSet", rows, tess)))
        Assert.Equal("2454933.5/1000/10/TESS 2454934.5/2000/20/TESS", Points(tess))
    End Sub
End Class
