Imports System.Drawing
Imports System.Windows.Forms
Imports Belreno

' The light-curve window: adding a set the way the add-set dialog hands it over, and the set's means.
<Collection("Main form")>
Public Class LightCurveTests

    ' Rows as the add-set dialog lists them: JD, magnitude, error (a sinusoid, period 0.7 d, 30 days).
    Private Shared Function DialogRows(n As Integer) As ListView
        Dim lv As New ListView
        For i As Integer = 0 To n - 1
            Dim jd As Double = 2460000.0 + 30.0 * i / n
            Dim row As New ListViewItem(jd.ToString(Globalization.CultureInfo.InvariantCulture))
            row.SubItems.Add((11.0 + 0.5 * Math.Sin(2 * Math.PI * (jd - 2460000.0) / 0.7)).ToString("0.000", Globalization.CultureInfo.InvariantCulture))
            row.SubItems.Add("0.02")
            lv.Items.Add(row)
        Next
        Return lv
    End Function

    ' A new light-curve window with n such rows added as the dialog's OK adds them.
    Private Shared Function WindowWithDialogSet(n As Integer) As ObsWindow
        Dim main = FileFormatTests.MainForm()
        main.PM.AddObsSet.ColumnAttributes = Nothing
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        win.AddNewObsSetWithDescription(DialogRows(n), "SIN", "test", "ABC", Color.Red, 5, Color.Gray, True, False, New List(Of String))
        Return win
    End Function

    <Fact>
    Public Sub SetFromTheAddDialogIsStoredInTheWindowAndDrawn()
        Dim win As ObsWindow = WindowWithDialogSet(200)

        Assert.Equal(1, win.GetObsSetsCount())
        Dim s As ObsSet = win.ObsSets(0)
        Assert.Equal(200, s.GetObservationsCount())
        Assert.All(s.obs, Sub(x) Assert.Equal(s.Key, x.ObsSetKey))
        Assert.Equal(2460000.0, s.MinJD, 6)
        Assert.InRange(s.MaxMagnitude(), 11.45, 11.5)
        Assert.Equal(0.02, s.obs(0).mag_error, 6)
        Dim chart = win.ObsWinForm.Chart1
        Dim drawn As Integer = chart.Series.Sum(Function(x) x.Points.Count)
        Assert.True(drawn >= 200, "points drawn: " & drawn)
        Dim o As ObsSet.Observation = s.obs(100)
        Dim hit = chart.HitTest(CInt(FileFormatTests.Run(win.ObsWinForm, "PixelFromValueX", o.jd)), CInt(FileFormatTests.Run(win.ObsWinForm, "PixelFromValueY", o.mag)))
        Assert.Equal(DataVisualization.Charting.ChartElementType.DataPoint, hit.ChartElementType)
        Assert.Equal(o.jd, hit.Series.Points(hit.PointIndex).XValue, 1)
    End Sub

    <Fact>
    Public Sub NightlyMeansSkipHiddenAndFainterThanObservations()
        Dim s As New ObsSet With {.Key = "ObsSet1"}
        s.obs = {New ObsSet.Observation With {.jd = 2460000.1, .mag = 10.0, .Active = True},
                 New ObsSet.Observation With {.jd = 2460000.3, .mag = 10.2, .Active = True},
                 New ObsSet.Observation With {.jd = 2460000.4, .mag = 15.0, .Active = False},
                 New ObsSet.Observation With {.jd = 2460000.5, .mag = 9.0, .Active = True, .FainterThan = True},
                 New ObsSet.Observation With {.jd = 2460001.2, .mag = 11.0, .mag_error = 0.05, .Active = True}}
        Dim means = s.GetVisibleNormalPointsForNightlyMeans()
        Assert.Equal(2, means.Count)
        Assert.Equal(2460000.2, means(0).jd, 6)
        Assert.Equal(10.1, means(0).mag, 6)
        Assert.Equal(0.1, means(0).mag_error, 6)      ' standard error of the mean of 10.0 and 10.2
        Assert.Equal(0.05, means(1).mag_error, 6)     ' a single point keeps its own error
        Assert.Equal(4, s.GetObsNotHiddenCount())
    End Sub

    <Fact>
    Public Sub ExportTextListsActiveMeasuredObservationsOfAllSetsInTimeOrder()
        Dim main = FileFormatTests.MainForm()
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        Dim a As New ObsSet With {.obs = {New ObsSet.Observation With {.jd = 2460002.5, .mag = 11.2, .mag_error = 0.01, .Active = True},
                                          New ObsSet.Observation With {.jd = 2460000.5, .mag = 11.0, .mag_error = 0.01, .Active = False}}}
        Dim b As New ObsSet With {.obs = {New ObsSet.Observation With {.jd = 2460001.5, .mag = 11.1, .mag_error = 9.99E+101, .Active = True},
                                          New ObsSet.Observation With {.jd = 2460003.5, .mag = 12.0, .Active = True, .FainterThan = True}}}
        win.ObsSetAdd(a, "a", "AB", Color.Red, 5, Color.Gray, True, False)
        win.ObsSetAdd(b, "b", "CD", Color.Blue, 5, Color.Gray, True, False)
        Dim Digits = {main.PM.MainLevel.TimeSignificantDigits, main.PM.MainLevel.BrightnessSignificantDigits}
        main.PM.MainLevel.TimeSignificantDigits = 5
        main.PM.MainLevel.BrightnessSignificantDigits = 3
        Dim f As New ObsWinExportObsForm
        f.Initialize_Form(win.ObsWinForm, False)
        Dim Ctl = Function(name As String) GetType(ObsWinExportObsForm).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Dim Fields = {1, 2, 3, 0, 0, 0}
        For i As Integer = 0 To 5
            CType(Ctl("Field" & (i + 1) & "_CB"), ComboBox).SelectedIndex = Fields(i)
        Next
        CType(Ctl("Separator_CB"), ComboBox).SelectedIndex = Array.IndexOf(CType(Ctl("Separator_CB"), ComboBox).Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray, "Semicolon")
        CType(Ctl("Active_RB"), RadioButton).Checked = True
        CType(Ctl("SkipFainterThan_CB"), CheckBox).Checked = True
        Dim lines = CStr(FileFormatTests.Run(f, "GetExportText")).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        main.PM.MainLevel.TimeSignificantDigits = Digits(0)
        main.PM.MainLevel.BrightnessSignificantDigits = Digits(1)
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("2460001.50000;11.100;", lines(0))
        Assert.StartsWith("2460002.5", lines(1))
        Assert.Equal(3, lines(1).Split(";"c).Length)
        Assert.Equal("", lines(0).Split(";"c)(2))   ' no error value: empty field
    End Sub

    ' The add dialog's heliocentric correction of its listed times: for a star on the ecliptic at the
    ' equinox point the shift is about +/-0.0058 d (Earth on the star's side in September, opposite
    ' in March); at the ecliptic pole it stays near zero.
    <Fact>
    Public Sub AddDialogHeliocentricCorrectionOfListedTimes()
        Dim main = FileFormatTests.MainForm()
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        main.ScaleX = 1 : main.ScaleY = 1   ' as the form's Load sets them at 96 DPI
        Dim Shift = Function(jd As Double, ra As Double, dec As Double) As Double
                        Dim f As New AddObsSetForm
                        f.Initialize(win.ObsWinForm)     ' reads the saved settings; the columns are set after it
                        main.PM.AddObsSet.NbrColumns = 2
                        main.PM.AddObsSet.ColumnAttributes = {PersistentMemory.cAddObsSet.eColumnAttribute.cTime, PersistentMemory.cAddObsSet.eColumnAttribute.cMag}
                        Dim lv = CType(GetType(AddObsSetForm).GetProperty("ListView1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ListView)
                        lv.Items.Add(New ListViewItem({CStr(jd), "11.0"}))
                        f.ApplyHC_Btn_Update(ra, dec)
                        Return CDbl(lv.Items(0).SubItems(0).Text) - jd
                    End Function
        Assert.InRange(Shift(2460211.0, 0, 0), 0.0054, 0.0059)       ' 2023 Sep 23
        Assert.InRange(Shift(2460390.0, 0, 0), -0.0059, -0.0054)     ' 2024 Mar 20
        Assert.InRange(Shift(2460211.0, 270, 66.56), -0.0002, 0.0002)
    End Sub
    Private Shared Function Member(target As Object, name As String) As Object
        Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim f = target.GetType().GetField(name, Flags)
        Return If(f IsNot Nothing, f.GetValue(target), target.GetType().GetProperty(name, Flags).GetValue(target))
    End Function

    ' Both axes are labelled after a set is drawn, and the time labels count from the offset the
    ' axis title shows: title offset + label value is a time inside the visible range.
    <Fact>
    Public Sub AxesAreLabelledAndTimeLabelsCountFromTheTitleOffset()
        Dim win As ObsWindow = WindowWithDialogSet(200)
        Dim form = win.ObsWinForm
        Dim Inv = Globalization.CultureInfo.InvariantCulture
        Dim Values = Function(name As String) CType(Member(form, name), Label()).Where(Function(l) l.Text <> "").Select(Function(l) Double.Parse(l.Text, Inv)).ToList
        Dim Mags = Values("LeftAxisLabels")
        Assert.True(Mags.Count >= 3, "magnitude labels: " & Mags.Count)
        Assert.All(Mags, Sub(m) Assert.InRange(m, win.GetYAxisMinVisible, win.GetYAxisMaxVisible))
        form.SetTimeText()      ' as the file readers do (a hidden window skips its own title update)
        Dim Title As String = CType(Member(form, "XAxisTitleLabel"), Label).Text
        Dim Offset As Double = Double.Parse(Title.Substring(Title.LastIndexOf("("c) + 1).TrimEnd(")"c), Inv)
        Dim Times = Values("BottomAxisLabels")
        Assert.True(Times.Count >= 3, "time labels: " & Times.Count)
        Assert.All(Times, Sub(t) Assert.InRange(Offset + t, win.GetXAxisMinVisible, win.GetXAxisMaxVisible))
        Assert.True(CType(Member(form, "GridSeries"), DataVisualization.Charting.Series).Points.Count > 0)
    End Sub

    ' A scroll button moves the view by a twentieth of its width and keeps the width.
    <Fact>
    Public Sub ScrollLeftMovesTheViewByATwentiethOfItsWidth()
        Dim win As ObsWindow = WindowWithDialogSet(50)
        Dim Min As Double = win.GetXAxisMinVisible, Max As Double = win.GetXAxisMaxVisible
        FileFormatTests.Run(win.ObsWinForm, "ScrollLeft")
        Assert.Equal(Min - (Max - Min) / 20, win.GetXAxisMinVisible, 6)
        Assert.Equal(Max - (Max - Min) / 20, win.GetXAxisMaxVisible, 6)
    End Sub

    ' The workbench's polynomial fit between the margin cursors around the faint turning point of a
    ' sinusoid (period 0.7 d, faintest at JD 2460000.875) finds it; a fit over a part where the
    ' curve only rises has no extremum.
    <Fact>
    Public Sub WorkbenchPolynomialFitFindsTheExtremumBetweenTheMarginCursors()
        Dim main = FileFormatTests.MainForm()
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        Dim s As New ObsSet
        s.obs = Enumerable.Range(0, 400).Select(Function(i) New ObsSet.Observation With {.jd = 2460000.0 + i / 200.0,
                    .mag = 11.0 + 0.5 * Math.Sin(2 * Math.PI * i / 200.0 / 0.7) + 0.003 * ((i * 7) Mod 5 - 2), .mag_error = 0.005, .Active = True}).ToArray
        win.ObsSetAdd(s, "sin", "AB", Color.Green, 5, Color.Gray, True, False)
        Dim Fit = Sub(Left As Double, Right As Double)
                      With win.ObsWinForm
                          .LeftMarginCursorVisible = True : .RightMarginCursorVisible = True
                          .LeftMarginCursorJD = Left : .RightMarginCursorJD = Right
                      End With
                      Dim f As New LCWorkbenchForm
                      f.fill_arrays(win.ObsWinForm)
                      CType(Member(f, "PolyDegree_UD"), NumericUpDown).Value = 2
                      FileFormatTests.Run(f, "PolyFit_Btn_Click", Nothing, EventArgs.Empty)
                  End Sub
        Fit(2460000.65, 2460001.1)
        Assert.Single(win.PolyFits)
        Dim e As ObsWindow.PolyFitExtremum = Assert.Single(win.PolyFitsExtrema)
        Assert.Equal("Maximum", e.ExtType)
        Assert.InRange(e.ExtX, 2460000.873, 2460000.877)
        Assert.InRange(e.ExtXError, 0.00001, 0.003)
        Assert.InRange(e.ExtY, 11.4, 11.5)
        Fit(2460000.63, 2460000.77)
        Assert.Equal(2, win.PolyFits.Count)
        Assert.Single(win.PolyFitsExtrema)
    End Sub

    ' A new light-curve window showing one set of these observations, added and drawn as a file reader does.
    Private Shared Function WindowShowing(Observations As IEnumerable(Of ObsSet.Observation)) As ObsWindow
        Dim win As ObsWindow = FileFormatTests.MainForm().CreateNewObsWin(False, True)
        Dim s As New ObsSet With {.obs = Observations.ToArray}
        s.CalculateExtremumValuesDataOnly()
        win.ObsSetAdd(s, "set", "AB", Color.Red, 5, Color.Gray, True, False)
        win.ObsWinForm.ShowAll()
        Return win
    End Function

    ' Observation Set > Split arms split mode; a left click on the chart then splits the set at the
    ' clicked time: the observer's part there becomes a set of its own, keyed and drawn as one.
    <Fact>
    Public Sub SplitAtAClickedTimeGivesTwoSetsWithTheRightCounts()
        Dim win As ObsWindow = WindowShowing(Enumerable.Range(0, 90).Select(Function(i) New ObsSet.Observation With {.jd = 2460000.0 + i / 3.0,
                    .mag = 11.0 + 0.1 * Math.Sin(i), .mag_error = 0.01, .Active = True, .ObsCode = If(i < 60, "AAA", "BBB")}))
        Dim form = win.ObsWinForm
        Dim Key As String = win.ObsSets(0).Key
        form.SplitMultiObsSetIntoSingles()
        Dim x As Integer = CInt(FileFormatTests.Run(form, "PixelFromValueX", 2460025.0))
        FileFormatTests.Run(form, "OnMouseDown", form.Chart1, New MouseEventArgs(MouseButtons.Left, 1, x, 50, 0))
        Assert.Equal(2, win.GetObsSetsCount())
        Assert.Equal(60, win.ObsSets(0).GetObservationsCount())
        Assert.All(win.ObsSets(0).obs, Sub(o) Assert.Equal("AAA", o.ObsCode))
        Dim Part As ObsSet = win.ObsSets(1)
        Assert.Equal(30, Part.GetObservationsCount())
        Assert.All(Part.obs, Sub(o) Assert.Equal(Part.Key, o.ObsSetKey))
        Assert.NotEqual(Key, Part.Key)
    End Sub

    ' Fit/Show/Hide trend line: the least-squares line of a set whose magnitudes rise 0.02 a day
    ' (observations 0.1 mag above and below it) is drawn in the window's trend-line colour along
    ' that slope, not flat through the mean.
    <Fact>
    Public Sub TrendLineOfASetIsDrawnWithItsFittedSlope()
        Dim win As ObsWindow = WindowShowing(Enumerable.Range(0, 300).Select(Function(i) New ObsSet.Observation With {.jd = 2460000.0 + i / 10.0,
                    .mag = 11.0 + 0.002 * i + If(i Mod 2 = 0, 0.1, -0.1), .mag_error = 0.01, .Active = True}))
        Dim form = win.ObsWinForm
        form.TrendlineColor = Color.Lime
        form.Show3DTrendlineRegression()
        Using bmp As New Bitmap(form.Chart1.Width, form.Chart1.Height)
            form.Chart1.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Dim IsLine = Function(t As Double, mag As Double) As Boolean
                             Dim px = CInt(FileFormatTests.Run(form, "PixelFromValueX", 2460000.0 + t)), py = CInt(FileFormatTests.Run(form, "PixelFromValueY", mag))
                             Return Enumerable.Range(-1, 3).Any(Function(dy) bmp.GetPixel(px, py + dy).G > 200 AndAlso bmp.GetPixel(px, py + dy).R < 120)
                         End Function
            For Each t In {3.0, 15.0, 27.0}
                Assert.True(IsLine(t, 11.0 + 0.02 * t), "no trend line at day " & t)
            Next
            Assert.False(IsLine(27.0, win.ObsSets(0).obs.Average(Function(o) o.mag)))
        End Using
    End Sub

    ' The time-of-extremum button comes on as soon as both margin cursors are placed by clicks on the
    ' chart, and goes off again while only one is placed.
    <Fact>
    Public Sub ExtremumButtonIsEnabledOnceBothMarginCursorsAreSet()
        Dim win As ObsWindow = WindowWithDialogSet(50)
        Dim form = win.ObsWinForm
        Dim Button = Function(name As String) CType(Member(form, name), ToolStripButton)
        Dim Click = Sub(jd As Double)
                        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(FileFormatTests.Run(form, "PixelFromValueX", jd)), 50, 0)
                        FileFormatTests.Run(form, "OnMouseDown", form.Chart1, e)
                        FileFormatTests.Run(form, "OnMouseUp", form.Chart1, e)
                    End Sub
        Button("LeftMarginCursorToolStripButton").PerformClick()
        Click(2460005.0)
        Assert.True(form.LeftMarginCursorVisible)
        Assert.False(Button("ExtremumToolStripButton").Enabled)
        Button("RightMarginCursorToolStripButton").PerformClick()
        Click(2460020.0)
        Assert.True(form.RightMarginCursorVisible)
        Assert.True(Button("ExtremumToolStripButton").Enabled)
    End Sub

    ' ASAS-3: the aperture/grade selector decides which points are drawn and in what colour. A file
    ' of two apertures and grades A-D is opened; grades C and D start hidden. Unticking MAG_1 and
    ' ticking grade C in a colour of its own, then Apply, leaves the MAG_0 points of A, B and C.
    <Fact>
    Public Sub ASAS3AperturesAndGradesChosenDecideThePointsDrawn()
        Dim main = FileFormatTests.MainForm()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "asas" & Guid.NewGuid().ToString("N") & ".txt")
        IO.File.WriteAllText(file, "#desig= 183952-3327.4" & vbLf & "#dataset= 1" & vbLf & "#  HJD  MAG_0  MAG_1  MER_0 MER_1 GRADE FRAME" & vbLf &
            String.Concat("ABCD".Select(Function(g, i) (1952 + i) & ".5 11.500 11.600 0.050 0.040 " & g & " 1234" & i & vbLf)))
        FileFormatTests.Run(main, "OpenLayoutFile", file, CShort(13))
        Dim form = main.ObsWins.Last.ObsWinForm
        Dim Drawn = Function() CType(Member(form, "NormalObservationsPointSeries"), DataVisualization.Charting.Series).Points.ToList
        Assert.Equal(4, Drawn().Count)
        Dim f As New ASASApertureGradeForm
        f.Initialize_Form(form)
        CType(Member(f, "Apertures_CLB"), CheckedListBox).SetItemChecked(1, False)
        CType(Member(f, "GradeC_CB"), CheckBox).Checked = True
        CType(Member(f, "GradeC_Color_Btn"), Button).BackColor = Color.Lime
        FileFormatTests.Run(f, "Apply_Btn_Click", Nothing, EventArgs.Empty)
        Assert.Equal(3, Drawn().Count)
        Assert.All(Drawn(), Sub(p) Assert.Equal(11.5, p.YValues(0)))
        Assert.Single(Drawn().Where(Function(p) p.MarkerColor = Color.Lime))
    End Sub

    ' Under a culture with a decimal comma, the callout of a point still reads the whole JD and
    ' magnitude from the point's tag (the tag's fields are separated by commas).
    <Fact>
    Public Sub PointCalloutUnderADecimalCommaCultureKeepsJDAndMagnitude()
        Dim win As ObsWindow = WindowShowing({New ObsSet.Observation With {.jd = 2460000.25, .mag = 11.5, .mag_error = 0.02, .Active = True, .ObsCode = "ABC"}})
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim Args As Object() = {CStr(FileFormatTests.Run(win.ObsWinForm, "BuildToolTipString", win.ObsSets(0).obs(0))), "", CShort(0)}
            FileFormatTests.Run(win.ObsWinForm, "ShowAllFieldsOfSelectedObservation", Args)
            Assert.Contains("JD: " & (2460000.25).ToString, CStr(Args(1)))
            Assert.Contains("Magnitude: 11.5", CStr(Args(1)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    ' Once every set of a window is deleted, its visible magnitude range is no longer the empty
    ' window's start values (about -/+1.2E+102).
    <Fact>
    Public Sub VisibleMagnitudeRangeAfterAllSetsAreDeletedIsNoStartValue()
        Dim win As ObsWindow = WindowShowing(Enumerable.Range(0, 10).Select(Function(i) New ObsSet.Observation With {.jd = 2460000.0 + i, .mag = 11.0 + 0.1 * i, .Active = True}))
        win.DeleteAllObsSets()
        win.ObsWinForm.ShowAll(False)
        Assert.InRange(win.GetYAxisMaxVisible(), -1.0E+100, 1.0E+100)
        Assert.InRange(win.GetYAxisMinVisible(), -1.0E+100, 1.0E+100)
    End Sub

    ' Before its grid is built, the AAVSO contributors box gives the check-box states by observer
    ' code, the key that the layout file stores and SetCheckBoxValues matches.
    <Fact>
    Public Sub ContributorCheckBoxValuesAreKeyedByObserverCode()
        Dim f As New AAVSOContributorsForm
        Dim Col = Function(name As String) CStr(GetType(AAVSOContributorsForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        f.SortedAAVSOContributorsDT = New Data.DataTable
        With f.SortedAAVSOContributorsDT.Columns
            .Add(Col("cObsCodeCol"), GetType(String)) : .Add(Col("cObsCodeNameCol"), GetType(String))
            .Add(Col("cDisplayCol"), GetType(Boolean)) : .Add(Col("cHighlightCol"), GetType(Boolean))
        End With
        f.SortedAAVSOContributorsDT.Rows.Add("ABC", "Ann Brown", True, False)
        Dim v As AAVSOContributorsForm.ObsCodeCheckBoxValue = Assert.Single(f.GetCheckBoxValues(False))
        Assert.Equal("ABC", v.ObsCode)
        Assert.True(v.Checked)
    End Sub
End Class
