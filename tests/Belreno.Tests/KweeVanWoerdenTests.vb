Imports Belreno

' Time of extremum (Kwee & van Woerden): the light-curve, period and phase windows pass offsets in
' seconds from the first point and get the extremum back in the units of that first point.
Public Class KweeVanWoerdenTests

    Private Const Center As Double = 2459000.5437

    ' Unevenly spaced times around Center.
    Private Shared Function Times(n As Integer) As Double()
        Return Enumerable.Range(0, n).Select(Function(i) Center - 0.2 + 0.4 * i / (n - 1) + 0.002 * Math.Sin(i * 1.7)).ToArray()
    End Function

    ' A dip of 1.5 mag at Center, with deterministic noise of the given full width.
    Private Shared Function Dip(jd() As Double, noise As Double) As Double()
        Dim rnd As New Random(7)
        Return jd.Select(Function(x) 10 + 1.5 * (1 - Math.Exp(-((x - Center) / 0.06) ^ 2)) + noise * (rnd.NextDouble() - 0.5)).ToArray()
    End Function

    Private Shared Sub Find(jd() As Double, mag() As Double, findMinimum As Boolean, ByRef msg As String, ByRef ext As Double, ByRef err As Double)
        Dim t(jd.Length - 1) As Double
        For i As Integer = 0 To jd.Length - 1
            t(i) = (jd(i) - jd(0)) * 86400
        Next
        msg = ""
        KweeVanWoerden.UNIFIED_EXTREMUM_FIND(jd.Length - 1, jd(0), t, mag, findMinimum, msg, ext, err)
    End Sub

    <Fact>
    Public Sub FindsTheTimeOfASymmetricMinimum()
        Dim jd() As Double = Times(80)
        Dim mag() As Double = Dip(jd, 0.02)
        Dim msg As String = Nothing, ext, err As Double
        Find(jd, mag, True, msg, ext, err)
        Assert.Equal("", msg)
        Assert.InRange(ext, Center - 0.002, Center + 0.002)
        Assert.InRange(err, 0.0000001, 0.002)
    End Sub

    <Fact>
    Public Sub UnsortedPointsGiveTheSameTime()
        Dim jd() As Double = Times(60)
        Dim mag() As Double = Dip(jd, 0.02)
        Dim msg As String = Nothing, ext1, err1, ext2, err2 As Double
        Find(jd, mag, True, msg, ext1, err1)
        Dim order = Enumerable.Range(0, jd.Length).OrderBy(Function(i) (i * 37) Mod jd.Length).ToArray()
        Find(order.Select(Function(i) jd(i)).ToArray(), order.Select(Function(i) mag(i)).ToArray(), True, msg, ext2, err2)
        Assert.Equal("", msg)
        Assert.Equal(ext1, ext2, 9)
        Assert.Equal(err1, err2, 12)
    End Sub

    <Fact>
    Public Sub TheOtherKindFailsAndIsFoundAfterNegating()
        Dim jd() As Double = Times(80)
        Dim mag() As Double = Dip(jd, 0.0)
        Dim negated = mag.Select(Function(m) -m).ToArray()
        Dim msg As String = Nothing, ext, err As Double
        Find(jd, negated, True, msg, ext, err)
        Assert.NotEqual("", msg)
        Find(jd, negated, False, msg, ext, err)
        Assert.Equal("", msg)
        Assert.InRange(ext, Center - 0.001, Center + 0.001)
    End Sub

    <Fact>
    Public Sub NoisierDataGiveALargerError()
        Dim jd() As Double = Times(80)
        Dim quiet() As Double = Dip(jd, 0.01)
        Dim noisy() As Double = Dip(jd, 0.2)
        Dim msg As String = Nothing, ext, errQuiet, errNoisy As Double
        Find(jd, quiet, True, msg, ext, errQuiet)
        Assert.Equal("", msg)
        Find(jd, noisy, True, msg, ext, errNoisy)
        Assert.Equal("", msg)
        Assert.True(errNoisy > errQuiet)
    End Sub

    ' Noise on a broad peak: with the pair count growing back as the trial time moved, the search
    ' swung between two times until it gave up (seen in the phase window's Find Extremum).
    <Fact>
    Public Sub ANoisyBroadPeakIsFound()
        Dim n As Integer = 30
        Dim t(n - 1), y(n - 1) As Double
        For i As Integer = 0 To n - 1
            Dim p As Double = 0.3 * i / (n - 1) + 0.002 * Math.Sin(i * 1.7)
            t(i) = p * 86400
            y(i) = -(0.5 * Math.Cos(2 * Math.PI * (p - 0.13)) + 0.03 * Math.Sin(i * i * 0.65))
        Next
        Dim msg As String = Nothing, ext, err As Double
        KweeVanWoerden.UNIFIED_EXTREMUM_FIND(n - 1, 0, t, y, True, msg, ext, err)
        Assert.Equal("", msg)
        Assert.InRange(ext, 0.12, 0.14)
    End Sub

    <Fact>
    Public Sub TooFewPointsAreReported()
        Dim msg As String = "", ext, err As Double
        KweeVanWoerden.UNIFIED_EXTREMUM_FIND(2, 100.0, {0.0, 100.0, 200.0}, {1.0, 0.5, 1.0}, True, msg, ext, err)
        Assert.NotEqual("", msg)
    End Sub

End Class
