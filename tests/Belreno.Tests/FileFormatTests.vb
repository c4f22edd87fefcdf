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

        Dim before As Integer = main.ObsWins.Count
        Run(main, "OpenLayoutFile", file, CShort(1))
        Assert.Equal(before + 1, main.ObsWins.Count)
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
End Class
