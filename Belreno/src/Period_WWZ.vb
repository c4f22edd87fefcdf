''' <summary>
''' Weighted wavelet Z-transform (Foster 1996). For each time shift tau and frequency the points
''' are weighted by exp(-c*w²*(t-tau)²) and fitted with 1, cos and sin; the fit gives the Z
''' statistic, the amplitude and the mean (PerWindow.WWZStatisticList, times in JD). The result
''' is shown in a WWZ window.
''' </summary>
Public Class Period_WWZ
    Inherits Period_Base

    Private Taus() As Double

    ''' <summary>
    ''' TimeDivisions steps over the observed time span give TimeDivisions+1 time shifts.
    ''' </summary>
    Public Overrides Sub ConditionalOverride(ByVal firstfreq As Double, ByVal finalfreq As Double, ByVal resolution As Double)
        Try
            Dim n As Integer = Math.Max(TimeDivisions, 1)
            Dim t0 As Double = ParentPerWin.a(0).jd
            Dim dt As Double = (ParentPerWin.a(CInt(BigN)).jd - t0) / n
            ReDim Taus(n)
            For k As Integer = 0 To n
                Taus(k) = t0 + k * dt
            Next
            ParentPerWin.WWZStatisticList.Clear()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one statistic per time shift at frequency f and returns the largest Z among them.
    ''' </summary>
    Public Overrides Function Component1(ByRef f As Double) As Double
        Try
            Dim best As Double = 0
            For k As Integer = 0 To Taus.Length - 1
                Dim stat As PerWindow.WWZStatistic = CalculateWWZ(Taus(k), f)
                ParentPerWin.WWZStatisticList.Add(stat)
                best = Math.Max(best, stat.WWZ)
            Next
            Return best
        Catch ex As Exception
            LogException(ex, False)
            ThetaError = True
            Return -1
        End Try
    End Function

    Private Function CalculateWWZ(ByVal tau As Double, ByVal f As Double) As PerWindow.WWZStatistic
        Dim omega As Double = 2.0 * Math.PI * f
        Dim c As Double = DecayConstant * omega * omega
        Dim sw, sw2, s1, sc, ss, scc, scs, sss, sx, sxc, sxs, sxx As Double
        Dim dt, w, cs, sn, x As Double
        For i As Integer = 0 To CInt(BigN)
            dt = ParentPerWin.a(i).jd - tau
            w = Math.Exp(-c * dt * dt)
            cs = Math.Cos(omega * dt)
            sn = Math.Sin(omega * dt)
            x = ParentPerWin.a(i).mag
            sw += w
            sw2 += w * w
            sc += w * cs
            ss += w * sn
            scc += w * cs * cs
            scs += w * cs * sn
            sss += w * sn * sn
            sx += w * x
            sxc += w * x * cs
            sxs += w * x * sn
            sxx += w * x * x
        Next
        Dim stat As New PerWindow.WWZStatistic With {.Time = tau, .Freq = f}
        If sw <= 0 Then Return stat
        ' Weighted inner products <a|b> = Σw·a·b / Σw.
        s1 = 1.0
        sc /= sw : ss /= sw : scc /= sw : scs /= sw : sss /= sw
        sx /= sw : sxc /= sw : sxs /= sw : sxx /= sw
        stat.EffNbr = sw * sw / sw2
        ' Solves S·y = <phi|x> for the 3x3 symmetric matrix S of the trial functions 1, cos, sin.
        Dim a11 As Double = scc * sss - scs * scs
        Dim a12 As Double = ss * scs - sc * sss
        Dim a13 As Double = sc * scs - ss * scc
        Dim det As Double = s1 * a11 + sc * a12 + ss * a13
        If Math.Abs(det) < 1.0E-12 Then Return stat
        Dim a22 As Double = s1 * sss - ss * ss
        Dim a23 As Double = ss * sc - s1 * scs
        Dim a33 As Double = s1 * scc - sc * sc
        Dim y1 As Double = (a11 * sx + a12 * sxc + a13 * sxs) / det
        Dim y2 As Double = (a12 * sx + a22 * sxc + a23 * sxs) / det
        Dim y3 As Double = (a13 * sx + a23 * sxc + a33 * sxs) / det
        ' Weighted variations of the data and of the fitted model about their weighted means.
        Dim vx As Double = sxx - sx * sx
        Dim mean As Double = y1 + y2 * sc + y3 * ss
        Dim vy As Double = y1 * sx + y2 * sxc + y3 * sxs - mean * mean
        If stat.EffNbr > 3 AndAlso vx > vy Then stat.WWZ = (stat.EffNbr - 3) * vy / (2 * (vx - vy))
        stat.SemiAmpl = Math.Sqrt(y2 * y2 + y3 * y3)
        stat.MeanMag = y1
        Return stat
    End Function

    ''' <summary>
    ''' The result goes to a WWZ window instead of the period window that Period_Base prepared.
    ''' </summary>
    Public Overrides Sub PerformEndOfThings()
        Try
            If SignificanceCalcOngoing Then Exit Sub
            ProgressBarForm.CloseProgressBarForm()
            ' WWZPerWindowFormCreateNew links the new form to ParentPerWin as a 3D WWZ window.
            Dim ow As ObsWindow = ParentObsWinForm.ParentObsWin
            Dim wf As WWZPerWindowForm = ow.WWZPerWindowFormCreateNew(ParentPerWin)
            wf.ParentObsWin = ow
            wf.Text = ParentPerWinForm.Text
            wf.TitleLabel.Text = ParentObsWinForm.TitleLabel.Text
            wf.Show()
            ParentPerWin.AddPeriodWindowToBrowserControl()
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

End Class
